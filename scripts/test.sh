#!/usr/bin/env bash
# Builds every part, starts the services the tests use (MariaDB with fresh databases, the web
# host) and runs every test assembly (tests/*/bin/Debug/*.Tests.dll) under Mono and Xvfb.
# Ends with one line: "N passed, N failed".
set -u
cd "$(dirname "$0")/.." || exit 1
export MONO_IOMAP=all
dotnet build All.slnx -nologo -v q -clp:ErrorsOnly || exit 1
bash scripts/db.sh reset || exit 1
bash scripts/web.sh || exit 1
NUGET=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
RUNNER=$NUGET/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
rm -f run/tests-*.xml
for t in tests/*/bin/Debug/*.Tests.dll; do
  xvfb-run -a mono "$RUNNER" "$t" -noshadow -parallel none -xml "run/tests-$(basename "$t" .dll).xml"
done
P=$(cat run/tests-*.xml 2>/dev/null | grep -o '<assembly [^>]*' | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*' | awk '{s+=$1} END{print s+0}')
F=$(cat run/tests-*.xml 2>/dev/null | grep -o '<assembly [^>]*' | grep -o ' \(failed\|errors\)="[0-9]*"' | grep -o '[0-9]*' | awk '{s+=$1} END{print s+0}')
echo "$P passed, $F failed"
[ "$F" = 0 ] && [ "$P" -gt 0 ]
