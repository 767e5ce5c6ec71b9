#!/usr/bin/env bash
# Builds the suite and runs all tests under Mono (needs MariaDB and Xvfb: scripts/services.sh).
# Prints the closing line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
bash scripts/build.sh || exit 1
export MONO_IOMAP=all DISPLAY="${DISPLAY:-:99}"
# the suite's culture, de-DE (Mono maps LANG; LC_ALL would take precedence)
unset LC_ALL
export LANG=de_DE.UTF-8
# Mono opens the serial collectors' pty stand-ins only with this shim (stubs/collector/ptyshim.c)
export LD_PRELOAD="$PWD/bin/libobsanorpty.so"
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
rm -f bin/testergebnis.xml
# Mono's file dialog remembers earlier file names (~/.mono/mwf_config) and then completes what a test types
rm -f ~/.mono/mwf_config
(cd bin && timeout 1800 mono "$runner" ZENVATO.ObsaNor.Tests.dll -noshadow -noappdomain -parallel none -xml testergebnis.xml)
# The verdict is the runner's result file: Mono's finalizers may still throw while the runner
# process shuts down after the last test (a disposed dialog's layout), which changes its exit code.
python3 - <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse('bin/testergebnis.xml').getroot().find('assembly')
failed = int(a.get('failed')) + int(a.get('errors', 0))
print(f"{a.get('passed')} passed, {failed} failed, {a.get('skipped')} skipped")
sys.exit(1 if failed or int(a.get('total')) == 0 else 0)
PY
