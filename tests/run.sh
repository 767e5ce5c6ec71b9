#!/usr/bin/env bash
# Builds the suite and runs all tests under Mono (needs MariaDB and Xvfb: scripts/services.sh).
# Prints the closing line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
bash scripts/build.sh || exit 1
export MONO_IOMAP=all DISPLAY="${DISPLAY:-:99}"
# Mono opens the serial collectors' pty stand-ins only with this shim (stubs/collector/ptyshim.c)
export LD_PRELOAD="$PWD/bin/libobsanorpty.so"
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
(cd bin && mono "$runner" ZENVATO.ObsaNor.Tests.dll -noshadow -noappdomain -parallel none -xml testergebnis.xml)
rc=$?
python3 - <<'PY'
import xml.etree.ElementTree as ET
a = ET.parse('bin/testergebnis.xml').getroot().find('assembly')
print(f"{a.get('passed')} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed, {a.get('skipped')} skipped")
PY
exit $rc
