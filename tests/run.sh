#!/usr/bin/env bash
# Builds the solution and runs the test projects under Mono and Xvfb; prints "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
[ -f stubs/start-servers.sh ] && { bash stubs/start-servers.sh || exit 1; }
dotnet build MailBooks.slnx -nologo -v q -clp:ErrorsOnly || exit 1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
passed=0; failed=0; rc=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  # The runner runs from the tests' folder: the programs take their start folder (StartPath: Agent.exe, Books,
  # Diary.xml...) from the folder of the running executable.
  dir=$(dirname "$dll"); cp -n "$(dirname "$runner")"/xunit.* "$dir"/
  out=$(timeout 1200 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$dir/xunit.console.exe" "$dll" -noshadow -parallel none 2>&1)
  code=$?
  echo "$out"
  sum=$(echo "$out" | grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" | tail -1)
  [ -z "$sum" ] && { rc=1; continue; }
  t=$(echo "$sum" | sed -E 's/.*Total: ([0-9]+).*/\1/'); e=$(echo "$sum" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  f=$(echo "$sum" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); s=$(echo "$sum" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + t - f - s)); failed=$((failed + f + e))
  [ $code -ne 0 ] && rc=1
done
echo "$passed passed, $failed failed"
[ $failed -eq 0 ] && [ $rc -eq 0 ]
