#!/usr/bin/env bash
# Installs what the build, the programs and the tests need on a fresh Debian machine of this kind.
set -e
export DEBIAN_FRONTEND=noninteractive
PKGS="mono-complete mariadb-server unixodbc odbc-mariadb xvfb freeradius-utils python3-aiosmtpd slapd ldap-utils"
missing=""
for p in $PKGS; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  # slapd: no directory of Debian's own on port 389 (stubs/ldap brings the AD stand-in)
  echo "slapd slapd/no_configuration boolean true" | debconf-set-selections
  apt-get update -q
  apt-get install -y -q $missing
fi
