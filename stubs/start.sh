#!/usr/bin/env bash
# Starts the program with its stand-ins: the order server (OrderServer, reached as the HTTP proxy
# for orders.example) and the two FTP servers (Debian's python3-pyftpdlib) with the accounts,
# ports and folders that the order server's shop data (stubs/OrderServer/shop.txt) names. Folders
# and the recorded registrations are under ${NETPRINTDX_RUN:-/tmp/netprintdx}. Runs on the display,
# or under xvfb-run where there is none. Stops the stand-ins when the program ends. Needs what
# `bash tests/run.sh` installs.
set -euo pipefail
cd "$(dirname "$0")/.."
run=${NETPRINTDX_RUN:-/tmp/netprintdx}
mkdir -p "$run/ftp1" "$run/ftp2"
dotnet build src/NetPrintDX.vbproj -nologo -v q >/dev/null
dotnet build stubs/OrderServer/OrderServer.vbproj -nologo -v q >/dev/null
pids=()
trap 'kill "${pids[@]}" 2>/dev/null || true' EXIT
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -u netprint -P netprint -d "$run/ftp1" >"$run/ftp1.log" 2>&1 & pids+=($!)
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2122 -w -u netprint2 -P netprint2 -d "$run/ftp2" >"$run/ftp2.log" 2>&1 & pids+=($!)
mono stubs/OrderServer/bin/Debug/net48/OrderServer.exe 18080 "$run/registrations.txt" >"$run/orderserver.log" 2>&1 & pids+=($!)
sleep 1
export http_proxy=http://localhost:18080 no_proxy=localhost,127.0.0.1 MONO_IOMAP=all
cd src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then
  mono NetPrintDX.exe
else
  xvfb-run -a -s "-screen 0 1280x1024x24" mono NetPrintDX.exe
fi
