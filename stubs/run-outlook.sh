#!/usr/bin/env bash
# Stand-in for Outlook's program (not Outlook): the start command of stubs/OutlookHost with the
# EmailNotes add-in. Builds the host when it is missing or older than its sources, starts the web
# stand-in (stubs/WebServer) when it is built, points http_proxy at it (at a closed port on
# 127.0.0.1 without it, so no request leaves this machine), runs the host under Mono and stops the
# web stand-in afterwards.
set -euo pipefail
cd "$(dirname "$0")/.."
HOST=stubs/OutlookHost/bin/Debug/net48/OutlookHost.exe
WEB=stubs/WebServer/bin/Debug/net48/WebServer.exe

if [ ! -f "$HOST" ] || [ -n "$(find EmailNotes/src CyteLor/src stubs/OutlookStandIn stubs/OutlookHost stubs/WebServer stubs/win32 \
      -newer "$HOST" -type f -not -path '*/bin/*' -not -path '*/obj/*' | head -n 1)" ]; then
  dotnet build stubs/OutlookHost/OutlookHost.vbproj
fi

export http_proxy=http://127.0.0.1:9/
if [ -f "$WEB" ]; then
  log=$(mktemp)
  mono "$WEB" 0 >"$log" 2>&1 &
  web_pid=$!
  trap 'kill "$web_pid" 2>/dev/null; rm -f "$log"' EXIT
  for _ in $(seq 100); do grep -q "Listening on" "$log" && break; sleep 0.1; done
  port=$(sed -n 's/.*Listening on 127\.0\.0\.1:\([0-9]*\).*/\1/p' "$log")
  [ -n "$port" ] && export http_proxy="http://127.0.0.1:$port/"
fi

export MONO_IOMAP=all
mono "$HOST"
