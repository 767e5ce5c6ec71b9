#!/usr/bin/env bash
# Puts the shipped data files (table definitions, module and language lists, update
# instructions) into the data root's DATA folder. With MONO_IOMAP=all the data root is
# /ZENVATO.ObsaNor (the shared documents folder is "" on Mono).
set -euo pipefail
cd "$(dirname "$0")/.."
root="${OBSANOR_ROOT:-/ZENVATO.ObsaNor}"
mkdir -p "$root/DATA"
cp data/* "$root/DATA/"
