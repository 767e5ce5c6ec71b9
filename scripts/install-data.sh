#!/usr/bin/env bash
# Makes the data root's folders DATA, DBXML (file database) and HIST (logs), as vorSchaltUni's first
# install does, and puts the shipped data files (table definitions, module and language lists, update
# instructions) into DATA. With MONO_IOMAP=all the data root is /ZENVATO.ObsaNor (the shared
# documents folder is "" on Mono); OBSANOR_ROOT names another.
set -euo pipefail
cd "$(dirname "$0")/.."
root="${OBSANOR_ROOT:-/ZENVATO.ObsaNor}"
mkdir -p "$root/DATA" "$root/DBXML" "$root/HIST"
cp data/* "$root/DATA/"
