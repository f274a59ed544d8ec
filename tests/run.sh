#!/usr/bin/env bash
# Builds the suite, starts the SQL Server stand-in and a virtual display, and runs the Visual Basic
# tests under Mono. Arguments are handed to the test runner (a part of a test name runs only those).
set -eu
cd "$(dirname "$0")/.."
dotnet build Suite.slnx -c Release -nologo -v q
work=$(mktemp -d)
port=$((14330 + RANDOM % 1000))
while (echo > /dev/tcp/127.0.0.1/$port) 2>/dev/null; do port=$((port + 1)); done
export SUITE_SQL_PORT=$port SUITE_SQL_USER=sa SUITE_SQL_PASSWORD=Secret1
dotnet stubs/SqlServer/bin/Release/net10.0/SqlServer.dll --port $SUITE_SQL_PORT --data "$work/sql" \
  --user $SUITE_SQL_USER --password $SUITE_SQL_PASSWORD --hq HQDB > "$work/sqlserver.log" 2>&1 &
sql=$!
display=90
while [ -e /tmp/.X11-unix/X$display ] || [ -e /tmp/.X$display-lock ]; do display=$((display + 1)); done
Xvfb :$display -screen 0 1280x1024x24 >/dev/null 2>&1 &
xvfb=$!
trap 'kill $xvfb $sql 2>/dev/null; rm -rf "$work"' EXIT
for i in $(seq 50); do grep -q listening "$work/sqlserver.log" && break; sleep 0.2; done
DISPLAY=:$display MONO_IOMAP=all MONO_REGISTRY_PATH=$work/registry HOME=$work \
  mono tests/SuiteTests/bin/Release/SuiteTests.exe "$@"
