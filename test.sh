#!/bin/bash
# Builds every part that is in the build and runs the xunit tests under Mono.
set -e
cd "$(dirname "$0")"
dotnet build Server.sln -v q -nologo
export MONO_IOMAP=all
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$PWD/tests/bin/registry}"
mkdir -p "$MONO_REGISTRY_PATH"

# The stand-ins and services the tests call, stopped again on exit.
pids=()
trap 'kill "${pids[@]}" 2>/dev/null' EXIT
wait_port() { for i in $(seq 1 100); do (echo > /dev/tcp/127.0.0.1/$1) 2>/dev/null && return 0; sleep 0.2; done; echo "port $1 did not open"; return 1; }
export MAIL_STAND_IN_FOLDER="$PWD/tests/bin/mail"
rm -rf "$MAIL_STAND_IN_FOLDER"
dotnet stubs/MailServer/bin/Debug/net10.0/MailServer.dll 2525 "$MAIL_STAND_IN_FOLDER" > tests/bin/mail.log 2>&1 < /dev/null &
pids+=($!)
export STAND_IN_SQL_SERVER="127.0.0.1,14330"
rm -rf tests/bin/databases
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll 14330 ERecordingModule/src/Database/eRecording.sql tests/bin/databases > tests/bin/sqlserver.log 2>&1 < /dev/null &
pids+=($!)
mono WelvaNia/host/bin/Debug/net48/ErrorServiceHost.exe > tests/bin/errorservice.log 2>&1 < /dev/null &
pids+=($!)
wait_port 2525
wait_port 14330
wait_port 8080
set +e
timeout 1800 mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/Tests.dll -noshadow -appdomains denied -parallel none -xml tests/bin/results.xml "$@"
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
