#!/usr/bin/env bash
# Builds every part, then runs every test project on xunit's console runner under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build KaraokeJukebox.sln -nologo -v:q -clp:NoSummary
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
mapfile -t tests < <(ls -1 ./*/tests/bin/Debug/net48/*.Tests.dll)
status=0
xvfb-run -a mono "$runner" "${tests[@]}" -parallel none -noappdomain | tee test-output.log || status=$?
awk '/Total: +[0-9]+,/ { gsub(",", ""); for (i = 1; i < NF; i++) { if ($i == "Total:") t += $(i+1); if ($i == "Failed:" || $i == "Errors:") f += $(i+1) } }
     END { printf "xunit: %d passed, %d failed\n", t - f, f }' test-output.log
rm -f test-output.log
exit $status
