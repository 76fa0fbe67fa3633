#!/usr/bin/env bash
# Builds MT0402 and runs all its tests under Mono and Xvfb, on a clean checkout.
# Installs what is missing (Mono, Xvfb, Japanese fonts, PostgreSQL), starts PostgreSQL and
# loads the schema into the test database mt0402_test. Exits non-zero on any failure.
set -euo pipefail
cd "$(dirname "$0")"

#---- packages
need=""
command -v mono >/dev/null || need="$need mono-complete"
command -v xvfb-run >/dev/null || need="$need xvfb xauth"
fc-list 2>/dev/null | grep -qi "Noto Sans CJK" || need="$need fonts-noto-cjk"
fc-list 2>/dev/null | grep -qi "IPAGothic" || need="$need fonts-ipafont-gothic"
command -v pg_ctlcluster >/dev/null || need="$need postgresql"
if [ -n "$need" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi

#---- database
bash db/setup.sh mt0402_test

#---- build
dotnet build MT0402.slnx -nologo -v q

#---- tests
runner=$(ls ~/.nuget/packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe)
out=tests/bin/Debug/net48
rm -f "$out/TestResult.xml"
status=0
FONTCONFIG_FILE="$PWD/fonts.conf" MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
    mono "$runner" "$out/MT0402.Tests.dll" --inprocess --noheader --result="$out/TestResult.xml" || status=$?
python3 - "$out/TestResult.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
r = ET.parse(sys.argv[1]).getroot()
print(f"{r.get('passed')} passed, {r.get('failed')} failed")
PY
exit $status
