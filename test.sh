#!/usr/bin/env bash
# Builds both programs, the stand-ins and the tests, runs every test project under Xvfb with the
# Latin-1 locale that stands in for Windows' code page, and ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
export LC_ALL=de_DE.ISO-8859-1 MONO_IOMAP=all
# My.Settings of the test run go to a folder of their own, not to the user's.
XDG_DATA_HOME=$(mktemp -d); export XDG_DATA_HOME
runner="$(dotnet nuget locals global-packages -l | sed 's/^[^/]*//')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
passed=0 failed=0
for proj in */tests/*.vbproj; do
  dir=$(dirname "$proj")
  if ! dotnet build "$proj" -nologo -v q; then echo "build failed: $proj"; failed=$((failed + 1)); continue; fi
  dll="$dir/bin/Debug/net48/$(basename "$proj" .vbproj).dll"
  log=$(mktemp)
  (cd "$(dirname "$dll")" && timeout 900 xvfb-run -a mono "$runner" "$(basename "$dll")" -noshadow) > "$log" 2>&1
  cat "$log"
  out=$(grep 'Total:' "$log" | tail -n 1)
  read -r total errors fails skipped < <(sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/' <<<"$out")
  if [[ -z ${total:-} || ! $total =~ ^[0-9]+$ ]]; then echo "no test summary: $proj"; failed=$((failed + 1)); continue; fi
  passed=$((passed + total - errors - fails - skipped)); failed=$((failed + errors + fails))
done
echo "$passed passed, $failed failed"
[[ $failed -eq 0 ]]
