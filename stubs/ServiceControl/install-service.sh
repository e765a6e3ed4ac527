#!/bin/sh
# Stand-in for the Windows service install step (InstallUtil and the SCM's CreateService): records a service in the Mono registry.
# Usage: install-service.sh <ServiceName> <full path of the service .exe> [DisplayName]
# Writes HKLM\SYSTEM\CurrentControlSet\Services\<ServiceName> values ImagePath and DisplayName, as Windows does, into the registry
# in use (MONO_REGISTRY_PATH, else Mono's machine registry). The ServiceController stand-in (ServiceControl.dll) starts that ImagePath.
if [ -z "$1" ] || [ -z "$2" ]; then
  echo "usage: $0 <ServiceName> <full path of the service .exe> [DisplayName]" >&2
  exit 1
fi
SVC_NAME="$1" SVC_IMAGE="$2" SVC_DISPLAY="${3:-$1}" exec csharp "$(dirname "$0")/install-service.cs"
