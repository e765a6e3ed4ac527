#!/usr/bin/env bash
# Installs what the build, the programs and the tests need on a fresh Debian machine of this kind.
set -e
export DEBIAN_FRONTEND=noninteractive
PKGS="mono-complete mariadb-server unixodbc odbc-mariadb xvfb freeradius-utils python3-aiosmtpd slapd ldap-utils"
missing=""
for p in $PKGS; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  apt-get update -q
  apt-get install -y -q $missing
fi
