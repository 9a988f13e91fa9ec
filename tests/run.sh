#!/usr/bin/env bash
# Builds the program and its tests, starts the MariaDB stand-in and runs the tests under Mono and
# Xvfb, with a home folder of their own, so that the user's .isi is left alone.
set -euo pipefail
cd "$(dirname "$0")/.."
bash stubs/mariadb.sh
dotnet build tests/DorlaTec.Tests.vbproj -c Release
pacotes=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
saida=$(mktemp)
set +e
LANG=pt_PT.UTF-8 MONO_IOMAP=all HOME=$(mktemp -d) xvfb-run -a mono "$pacotes/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Release/net48/DorlaTec.Tests.dll -parallel none | tee "$saida"
estado=${PIPESTATUS[0]}
set -e
sed -nE 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/p' "$saida" |
    awk '{ print $1 - $3 - $4 " passed, " $2 + $3 " failed, " $4 " skipped" }'
exit "$estado"
