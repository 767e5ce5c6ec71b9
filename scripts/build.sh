#!/usr/bin/env bash
# Builds the suite into bin/: the parts (dotnet, net48) and the native stand-ins of stubs/.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build ObsaNor.slnx -nologo -v q -clp:ErrorsOnly
gcc -shared -fPIC -O2 -o bin/libobsanorwin32.so stubs/win32/win32.c
install -m 755 stubs/7zg/7zg.sh bin/7zg.exe
gcc -shared -fPIC -O2 -o bin/libobsanorpty.so stubs/collector/ptyshim.c -ldl
gcc -shared -fPIC -O2 -o bin/libobsanorbp02sck.so stubs/bp02sck/bp02sck.c
