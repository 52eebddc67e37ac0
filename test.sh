#!/bin/bash
# Builds LANRERIA, JaldaVex, the example and the tests, then runs the tests under Mono
# (under Xvfb when there is no display) and ends with the line "N passed, N failed".
set -e
here=$(cd "$(dirname "$0")" && pwd)
cd "$here"
for p in examples/JaldaVexExample/JaldaVexExample.vbproj tests/LANRERIA.Tests/LANRERIA.Tests.vbproj; do
    dotnet build -v q -nologo -clp:ErrorsOnly "$p"
done
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export LANG=de_DE.UTF-8 MONO_IOMAP=all
cmd=(mono "$runner" tests/LANRERIA.Tests/bin/Debug/LANRERIA.Tests.dll -parallel none -noappdomain -xml TestResults/results.xml "$@")
mkdir -p TestResults && rm -f TestResults/results.xml
set +e
if [ -z "$DISPLAY" ]; then xvfb-run -a -s "-screen 0 1280x1024x24" "${cmd[@]}"; else "${cmd[@]}"; fi
python3 - <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse("TestResults/results.xml").getroot().find("assembly")
passed, failed = int(a.get("passed")), int(a.get("failed")) + int(a.get("errors", 0))
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed or passed == 0 else 0)
PY
