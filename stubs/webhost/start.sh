#!/usr/bin/env bash
# Stand-in for IIS: starts the ASP.NET host (WebHost.cs on Mono's System.Web) serving CATASAPIService at http://localhost:1870/CATASAPIService/Service.asmx.
# Idempotent: does nothing while something answers on 127.0.0.1:1870. Log: /tmp/webhost.log, process id: /tmp/webhost.pid.
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
ROOT="$(cd "$HERE/../.." && pwd)"
PORT="${WEBHOST_PORT:-1870}"
mkdir -p "$HERE/bin"
if [ ! -f "$HERE/bin/WebHost.exe" ] || [ "$HERE/WebHost.cs" -nt "$HERE/bin/WebHost.exe" ]; then
  mcs -nologo -out:"$HERE/bin/WebHost.exe" -r:System.Web.dll "$HERE/WebHost.cs" || exit 1
fi
(exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && exit 0
export MONO_IOMAP=all
nohup setsid mono "$HERE/bin/WebHost.exe" "$ROOT/CATASAPIService/src" "$PORT" /CATASAPIService >/tmp/webhost.log 2>&1 </dev/null &
echo $! > /tmp/webhost.pid
for i in $(seq 1 20); do
  (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && exit 0
  sleep 0.5
done
echo "webhost: not listening on $PORT yet, see /tmp/webhost.log" >&2
