#!/usr/bin/env bash
# Builds everything and runs the tests under Mono, with a HOME of their own (settings files and
# registry start empty), the stand-ins' folder on PATH and a display. Prints "N passed, N failed".
# Needs the services of stubs/services.sh (MariaDB with the SYRINEX stand-in, Xvfb on :99).
set -euo pipefail
root=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
cd "$root"
dotnet build FenneVex.slnx -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export HOME=$(mktemp -d /tmp/fennevex-home.XXXXXX)
export PATH="$root/stubs/bin:$PATH" DISPLAY="${DISPLAY:-:99}"
mkdir -p tests/results
set +e
mono "$runner" tests/bin/Debug/net48/FenneVex.Tests.dll -noshadow -xml tests/results/results.xml | tee tests/results/output.txt

total=$(grep -o 'total="[0-9]*"' tests/results/results.xml | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' tests/results/results.xml | head -1 | tr -dc 0-9)
errors=$(grep -o 'errors="[0-9]*"' tests/results/results.xml | head -1 | tr -dc 0-9)
failed=$((${failed:-0} + ${errors:-0}))
echo "$((${total:-0} - failed)) passed, $failed failed"
[ "${total:-0}" -gt 0 ] && [ "$failed" -eq 0 ]
