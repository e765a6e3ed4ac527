#!/usr/bin/env bash
# Stand-in for the SMTP server (SMTPHost): an SMTP sink on 127.0.0.1:25 that keeps every message it is sent.
# Debian's python3-aiosmtpd does the work: its Mailbox handler stores each message as one file in the Maildir
# ${SMTP_SINK_DIR:-/tmp/smtp-sink} (new/ holds the messages). Idempotent: does nothing if port 25 is already listening.
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
DIR="${SMTP_SINK_DIR:-/tmp/smtp-sink}"
mkdir -p "$DIR/tmp" "$DIR/new" "$DIR/cur"
listening 25 && exit 0
nohup setsid /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "$DIR" >/tmp/smtp-sink.log 2>&1 </dev/null &
for i in 1 2 3 4 5 6 7 8 9 10; do listening 25 && exit 0; sleep 0.5; done
echo "smtp-sink: not listening on 127.0.0.1:25, see /tmp/smtp-sink.log" >&2
exit 1
