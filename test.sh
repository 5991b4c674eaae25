#!/bin/bash
# Builds every part that is in the build and runs the xunit tests under Mono.
set -e
cd "$(dirname "$0")"
dotnet build Server.sln -v q -nologo
export MONO_IOMAP=all
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$PWD/tests/bin/registry}"
mkdir -p "$MONO_REGISTRY_PATH"
set +e
mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/Tests.dll -noshadow -xml tests/bin/results.xml "$@"
status=$?
python3 - <<'PY'
import xml.etree.ElementTree as ET
try:
    a = ET.parse("tests/bin/results.xml").getroot().find("assembly")
    print("%s passed, %s failed" % (a.get("passed"), int(a.get("failed")) + int(a.get("errors"))))
except Exception as e:
    print("no test results: %s" % e)
PY
exit $status
