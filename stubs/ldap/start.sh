#!/usr/bin/env bash
# Stand-in for Active Directory: slapd with a small AD schema (ad.schema) and the seed domain example.com (seed.ldif)
# on 127.0.0.1:3890, behind the AD front (adfront.py) on 127.0.0.1:389. Idempotent; returns once both answer.
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
STATE="${CAT_LDAP_STATE:-/tmp/cat-ldap}"
PORT="${CAT_LDAP_PORT:-389}"
BPORT="${CAT_LDAP_BACKEND_PORT:-3890}"
up() { ldapsearch -x -H "ldap://127.0.0.1:$1" -b "" -s base -LLL 1.1 >/dev/null 2>&1; }
ours() { ldapsearch -x -H "ldap://127.0.0.1:$1" -b "" -s base -LLL defaultNamingContext 2>/dev/null | grep -qi "^defaultNamingContext: DC=example,DC=com"; }
command -v slapd >/dev/null || { echo "stubs/ldap: slapd is not installed (apt-get install slapd ldap-utils)" >&2; exit 1; }
mkdir -p "$STATE/db"
SUM="$(cat "$HERE/seed.ldif" "$HERE/ad.schema" "$HERE/slapd.conf.in" | md5sum | cut -d' ' -f1)"
if ! up "$BPORT"; then
  sed -e "s#@HERE@#$HERE#g" -e "s#@STATE@#$STATE#g" "$HERE/slapd.conf.in" > "$STATE/slapd.conf"
  if [ "$(cat "$STATE/seed.sum" 2>/dev/null)" != "$SUM" ]; then
    rm -f "$STATE/db/"*
    slapadd -q -f "$STATE/slapd.conf" -l "$HERE/seed.ldif" && echo "$SUM" > "$STATE/seed.sum"
  fi
  slapd -f "$STATE/slapd.conf" -h "ldap://127.0.0.1:$BPORT/"
  for i in $(seq 1 50); do up "$BPORT" && break; sleep 0.1; done
fi
# Debian's slapd package may have set up and started a directory of its own on port 389: stop it.
if up "$PORT" && ! ours "$PORT"; then
  (service slapd stop || /etc/init.d/slapd stop) >/dev/null 2>&1
  for i in $(seq 1 50); do up "$PORT" || break; sleep 0.1; done
fi
if ! up "$PORT"; then
  PY="$(command -v /usr/bin/python3 || command -v python3)"
  setsid nohup "$PY" "$HERE/adfront.py" "$PORT" "$BPORT" >"$STATE/adfront.log" 2>&1 < /dev/null &
  echo $! > "$STATE/adfront.pid"
  for i in $(seq 1 50); do up "$PORT" && break; sleep 0.1; done
fi
ours "$PORT" || { echo "stubs/ldap: the directory did not start (see $STATE)" >&2; exit 1; }
