#!/usr/bin/env bash
# The stand-in machine for both programs (see README). Builds it, when absent, into the folder that
# KPPAT_MACHINE names (default: .machine at the project's root) from the files in stubs/machine:
# the registry for MONO_REGISTRY_PATH, the SQL Server stand-in with its instance SQLEXPRESS on this
# computer's name, the installed frontend 7.90 in KPPAT/ and the folders for the shortcuts. Then it
# sets what the programs and the stand-ins read and runs the command it is given.
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
m=$(realpath -m "${KPPAT_MACHINE:-$stubs/../.machine}")
if [ ! -d "$m" ]; then
  neu="$m.neu"
  rm -rf "$neu"
  instanz="$neu/sqlserver/$(hostname)/SQLEXPRESS"
  mkdir -p "$instanz" "$neu/KPPAT" "$neu/Office16" "$neu/tmp" "$neu/folders/"{AllUsersDesktop,Desktop,AllUsersStartmenu,Startmenu}
  sqlite3 "$instanz/KPP.db" < "$stubs/machine/KPP.sql"
  cp "$stubs/machine/logins.txt" "$instanz/"
  sed "s/@SERVER@/$(hostname)\\\\SQLEXPRESS/g" "$stubs/machine/KPPAT790.sql" | sqlite3 "$neu/KPPAT/KPPAT.accde"
  cp "$stubs/machine/KPPAT.ico" "$neu/KPPAT/"
  # Mono keeps each key as a folder of its lower-cased name, its values in values.xml.
  grep -v '^#' "$stubs/machine/registry.txt" | while IFS=$'\t' read -r key name value; do
    dir="$neu/registry/LocalMachine/$(tr 'A-Z\\' 'a-z/' <<< "$key")"
    mkdir -p "$dir"
    echo "<value name=\"$name\" type=\"string\">${value//@MACHINE@/$m}</value>" >> "$dir/values.xml"
  done
  find "$neu/registry" -name values.xml -exec sed -i -e '1i <values>' -e '$a </values>' {} +
  mv "$neu" "$m"
fi
export KPPAT_MACHINE="$m" MONO_IOMAP=all MONO_REGISTRY_PATH="$m/registry" KPPAT_SQLSERVER="$m/sqlserver" \
  KPPAT_SPECIALFOLDERS="$m/folders" Tmp="$m/tmp" PATH="$stubs/notepad:$PATH"
[ $# -eq 0 ] || exec "$@"
