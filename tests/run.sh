#!/usr/bin/env bash
# Builds the suite, starts a virtual display, and runs the Visual Basic tests under Mono.
# Arguments are handed to the test runner (a part of a test name runs only those tests).
set -eu
cd "$(dirname "$0")/.."
dotnet build Suite.slnx -c Release -nologo -v q
work=$(mktemp -d)
display=90
while [ -e /tmp/.X11-unix/X$display ] || [ -e /tmp/.X$display-lock ]; do display=$((display + 1)); done
Xvfb :$display -screen 0 1280x1024x24 >/dev/null 2>&1 &
xvfb=$!
trap 'kill $xvfb 2>/dev/null; rm -rf "$work"' EXIT
sleep 1
DISPLAY=:$display MONO_IOMAP=all MONO_REGISTRY_PATH=$work/registry HOME=$work \
  mono tests/SuiteTests/bin/Release/SuiteTests.exe "$@"
