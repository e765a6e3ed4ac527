#!/bin/sh
# Stand-in for the Windows service installation: records the two services (ImagePath in the registry) as their installers would.
# Idempotent (writes the same values each time); starts no service: the monitor, the console or ServiceControl start them.
ROOT="$(cd "$(dirname "$0")/../.." && pwd)"
DIR="$(dirname "$0")"
sh "$DIR/install-service.sh" CATRADIUSAuthServer "$ROOT/bin/LANTATRARadius.exe" "CAT Radius Authorization Service" >/dev/null
sh "$DIR/install-service.sh" CATADAutoSync "$ROOT/bin/CATADSync.exe" "Contoso AD Connector" >/dev/null
