#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests under Mono in Xvfb with a
# registry of their own. Extra arguments go to the xunit console runner (e.g. -method NAME).
set -eu
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/tests/Tests.vbproj" -nologo -v q -clp:"NoSummary;ErrorsOnly"
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
scratch=$(mktemp -d)
trap 'rm -rf "$scratch"' EXIT
export MONO_REGISTRY_PATH="$scratch/registry" TASK_SCHEDULER_STORE="$scratch/tasks" PATH="$here/stubs:$PATH" MONO_IOMAP=all
set +e
xvfb-run -a mono "$runner" "$here/tests/bin/Debug/net48/Tests.dll" -noshadow -noappdomain -parallel none -xml "$scratch/results.xml" "$@"
code=$?
set -e
# The closing line in the plain form that CI reads.
python3 - "$scratch/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
print("%s passed, %s failed, %s skipped" % (a.get('passed'), int(a.get('failed')) + int(a.get('errors') or 0), a.get('skipped')))
PY
exit $code
