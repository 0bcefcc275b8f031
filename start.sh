#!/usr/bin/env bash
# Builds if needed and starts the program under Mono (in Xvfb when there is no display).
# When no Sage 300 installation is registered, registers the Sage 300 stand-in (stubs/) with a
# sample shared-data folder: a system database SAMSYS and two companies, SAMINC and SAMLTD.
# Arguments are handed to the program (one settings file = the unattended run).
set -eu
here=$(cd "$(dirname "$0")" && pwd)
exe="$here/src/bin/Debug/net48/FastDatabaseManagement.exe"
if [ ! -f "$exe" ] || [ -n "$(find "$here/src" "$here/stubs" -newer "$exe" \( -name '*.vb' -o -name '*.resx' -o -name '*.vbproj' -o -name '*.settings' -o -name '*.config' \) -print -quit)" ]; then
  dotnet build "$here/src/FastDatabaseManagement.vbproj" -nologo -v q >&2
fi

key="${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/accpac international, inc./accpac/configuration"
if [ ! -f "$key/values.xml" ]; then
  shared="${SAGE_SHARED_DATA:-$HOME/.local/share/Sage300/SharedData}"
  mkdir -p "$shared/SITE" "$key"
  tab=$'\t'
  printf '%s\n' "SAMSYS${tab}${tab}Sample System Database${tab}${tab}SAMSYS${tab}ADMIN" \
    "SAMINC${tab}SAMSYS${tab}Sample Company Inc.${tab}${tab}SAMINC${tab}ADMIN" \
    "SAMLTD${tab}SAMSYS${tab}Sample Company Ltd.${tab}${tab}SAMLTD${tab}ADMIN" > "$shared/SITE/ORGS.ISM"
  for org in SAMSYS SAMINC SAMLTD; do
    mkdir -p "$shared/DATA/$org"
    printf 'CS\tCS\t74A\nAS\tAS\t74A\n' > "$shared/DATA/$org/CSAPP.txt"
    printf '\t1\t1\n' > "$shared/DATA/$org/CS0020.txt"
    : > "$shared/DATA/$org/CS0025.txt"
    printf '\t%s\tSample data\n' "$org" > "$shared/DATA/$org/CS0001.txt"
    printf '\tADMIN\tAdministrator\n' > "$shared/DATA/$org/AS0003.txt"
  done
  cat > "$key/values.xml" <<XML
<values>
<value name="SharedData" type="string">$shared</value>
<value name="ClientID" type="string">SAMPLE-CLIENT</value>
<value name="ClientName" type="string">Sample Client</value>
</values>
XML
fi

# Mono's event log keeps nothing unless MONO_EVENTLOG_TYPE is set: keep the entries as files.
export PATH="$here/stubs:$PATH" MONO_IOMAP=all MONO_EVENTLOG_TYPE="${MONO_EVENTLOG_TYPE:-local:$HOME/.local/share/FastDatabaseManagement/EventLog}"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a mono "$exe" "$@"
fi
exec mono "$exe" "$@"
