#!/usr/bin/env bash
# Builds the solution and runs the xunit tests under Mono.
# Needs an X display in DISPLAY (Xvfb); starts the database itself.
set -eo pipefail
cd "$(dirname "$0")/.."
bash scripts/db.sh
dotnet build SK2415.sln -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
bin=tests/bin/Debug/net48
# The runner sits beside the tests so that the program's start-up folder is the tests' folder.
find "$packages"/xunit.runner.console/2.9.3/tools/net48 -maxdepth 1 -type f -exec cp -n {} "$bin"/ \;
export MONO_IOMAP=all
rm -f tests/bin/results.xml
set +e
mono "$bin"/xunit.console.exe "$bin"/SK2415.Tests.dll -noappdomain -parallel none -xml tests/bin/results.xml
status=$?
set -e
python3 - tests/bin/results.xml <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find("assembly")
print(f"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
exit $status
