#!/usr/bin/env bash
# Stand-in for the SMS / "ASP" HTTP gateway: starts gateway.py on 127.0.0.1:${SMS_GATEWAY_PORT:-8025}, which keeps each
# message in ${SMS_GATEWAY_DIR:-/tmp/sms-gateway}. Idempotent: does nothing if the port is already listening.
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
PORT="${SMS_GATEWAY_PORT:-8025}"
DIR="${SMS_GATEWAY_DIR:-/tmp/sms-gateway}"
listening $PORT && exit 0
nohup setsid /usr/bin/python3 "$(dirname "$0")/gateway.py" "$PORT" "$DIR" >/tmp/sms-gateway.log 2>&1 </dev/null &
for i in 1 2 3 4 5 6 7 8 9 10; do listening $PORT && exit 0; sleep 0.5; done
echo "sms-gateway: not listening on 127.0.0.1:$PORT, see /tmp/sms-gateway.log" >&2
exit 1
