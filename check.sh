#!/usr/bin/env bash
# Builds the native stand-ins, the libraries, both programs and the test projects, then runs each
# test assembly with xunit.console under Mono and Xvfb and prints the total as "N passed, N failed".
cd "$(dirname "$0")" || exit 1
dotnet build -nologo -v q -clp:ErrorsOnly SampleApps.slnx || { echo "0 passed, 1 failed"; exit 1; }
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0; failed=0
for project in tests/*/; do
  name=$(basename "$project")
  out=$(timeout 900 xvfb-run -a mono "$runner" "$project/bin/Debug/net48/$name.dll" -noshadow -parallel none 2>&1)
  echo "$out"
  summary=$(echo "$out" | grep -oE "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" | tail -1)
  if [ -z "$summary" ]; then failed=$((failed + 1)); continue; fi
  read -r total errors fails skipped <<<"$(echo "$summary" | grep -oE "[0-9]+" | tr '\n' ' ')"
  passed=$((passed + total - fails - skipped)); failed=$((failed + fails + errors))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
