#!/usr/bin/env bash
# Installs what the build and the tests need, builds the program, its stand-ins and the tests,
# and runs every test under Mono on a virtual display. Run from the project's root.
set -euo pipefail
cd "$(dirname "$0")/.."
need=(mono-complete xvfb xauth fonts-ipafont-gothic python3-pyftpdlib gcc dosfstools fusefat)
if ! dpkg -s "${need[@]}" >/dev/null 2>&1; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
dotnet build stubs/OrderServer/OrderServer.vbproj -nologo -v q
dotnet build tests/NetPrintDX.Tests.vbproj -nologo -v q
console=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/nunit.consolerunner/*/tools | tail -1)
cd tests/bin/Debug/net48
export MONO_IOMAP=all
rc=0
log=$(mktemp)
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$console/nunit3-console.exe" NetPrintDX.Tests.dll --noresult --workers=0 "$@" | tee "$log" || rc=$?
# The closing line in the plain form: "N passed, N failed".
sed -n 's/^ *Test Count: [0-9]*, Passed: \([0-9]*\), Failed: \([0-9]*\).*/\1 passed, \2 failed/p' "$log"
exit $rc
