#!/bin/sh
# Stand-in for the Windows ODBC Data Source Administrator at C:\WINDOWS\system32\odbcad32.exe: links that path (under MONO_IOMAP,
# /WINDOWS/system32/odbcad32.exe) to the stand-in built with the solution (bin/odbcad32.exe), which Mono runs as a managed program.
ROOT="$(cd "$(dirname "$0")/../.." && pwd)"
mkdir -p /WINDOWS/system32 && ln -sfn "$ROOT/bin/odbcad32.exe" /WINDOWS/system32/odbcad32.exe
