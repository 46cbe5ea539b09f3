#!/bin/bash
# Installs what is missing (Debian packages), builds every part and runs all tests under Xvfb;
# exits non-zero when the build or a test fails.
set -eo pipefail
cd "$(dirname "$0")"
pkgs="mono-devel libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil libmono-sqlite4.0-cil libmono-system-xml-linq4.0-cil xvfb xauth sqlite3"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $pkgs >/dev/null
fi
dotnet build Quote.slnx -nologo -v q
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
for t in tests/*/bin/Debug/net48/*.Tests.dll; do
  xvfb-run -a mono "$runner" "$t" -parallel none -noappdomain | tee -a /tmp/quote-tests.$$ || status=1
done
grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' /tmp/quote-tests.$$ |
  awk -F'[:,] ' '{t+=$2; f+=$4+$6; s+=$8} END {print t-f-s " passed, " f " failed, " s " skipped"}'
rm -f /tmp/quote-tests.$$
exit $status
