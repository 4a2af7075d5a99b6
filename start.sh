#!/usr/bin/env bash
# Starts one program under Mono: ./start.sh 002 | 003 | 004
# Makes Andmed/andmed.mdb beside the program from Andmed/andmed.sql when there is none, puts the
# card-reader stand-in (stubs/bin/libole32.so) on LD_LIBRARY_PATH and lets Mono accept the
# programs' backslash paths (MONO_IOMAP=all).
set -e
root=$(cd "$(dirname "$0")" && pwd)
case "$1" in
  002) exe="$root/002_LiiklustestideEksport/src/bin/Debug/net48/LiiklustestideEksport.exe" ;;
  003) exe="$root/003_LanlaTro/src/bin/Debug/net48/LanlaTro.exe" ;;
  004) exe="$root/004_LanlaTro/src/bin/Debug/net48/LanlaTro.exe" ;;
  *) echo "usage: $0 002|003|004" >&2; exit 2 ;;
esac
[ -f "$exe" ] && [ -f "$root/stubs/bin/libole32.so" ] || dotnet build "$root/LanlaTro.slnx" >&2
dir=$(dirname "$exe")
if [ ! -f "$dir/Andmed/andmed.mdb" ]; then
  mkdir -p "$dir/Andmed"
  sqlite3 "$dir/Andmed/andmed.mdb" < "$root/Andmed/andmed.sql"
fi
export MONO_IOMAP=all LD_LIBRARY_PATH="$root/stubs/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
exec mono "$exe"
