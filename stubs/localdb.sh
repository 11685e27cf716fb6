#!/usr/bin/env bash
# Stand-in install of SQL Server Express LocalDB 11.0 (2012) and 15.0 (2019), which can't be had here:
# builds the sqllocaldb.exe stand-in once per version with that version's number and FileVersion,
# writes the registry keys LocalDB's installer writes (into Mono's registry files), puts sqllocaldb.exe on PATH
# (a script that runs the 15.0 build with mono, as Mono hands a managed .exe found on PATH to mono
# by its bare name), then runs the command it is given: bash stubs/localdb.sh COMMAND...
set -e
here=$(cd "$(dirname "$0")" && pwd)
out=$here/out
keys="$out/registry/LocalMachine/software/microsoft/microsoft sql server local db/installed versions"
for v in 11.0=2011.0110.2100.060 15.0=2019.0150.2000.05; do
  ver=${v%%=*}
  [ -f "$out/$ver/sqllocaldb.exe" ] || dotnet build "$here/sqllocaldb" -nologo -v q -p:FileVersion=${v#*=} -p:AssemblyVersion=$ver -o "$out/$ver" >&2
  mkdir -p "$keys/$ver"
  printf '<values>\n<value name="InstanceAPIPath" type="string">%s</value>\n</values>\n' "$out/$ver/sqllocaldb.exe" >"$keys/$ver/values.xml"
done
mkdir -p "$out/bin"
printf '#!/bin/sh\nexec mono "%s" "$@"\n' "$out/15.0/sqllocaldb.exe" >"$out/bin/sqllocaldb.exe"
chmod +x "$out/bin/sqllocaldb.exe"
export PATH="$out/bin:$PATH" MONO_REGISTRY_PATH="$out/registry" MONO_IOMAP=all
export SQLLOCALDB_INSTANCES="${SQLLOCALDB_INSTANCES:-$out/instances}"
exec "$@"
