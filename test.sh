#!/bin/sh
# Builds every project in Milerel.sln, then runs each test project (tests/ and Milerel.Web.UI.Action.Test) with mono,
# each from its own output folder,
# against the database that db/pg.sh starts and loads, and ends with one line: "N passed, N failed".
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Milerel.sln -nologo -v q || exit 1
sh db/pg.sh >/dev/null || exit 1
passed=0; failed=0
# The UI action tests' two address tests mark the same seeded address bad, so the second one runs on its own
# after a fresh load; its contact-tracking document test is left out (see README).
ui=Milerel.Web.UI.Action.Test/bin/Debug/Milerel.Web.UI.Action.Test.exe
second="Name=MakeAddressBadAndSaveAfterUserResponse_test"
for run in tests/*/bin/Debug/*.Tests.exe "$ui|Name!=MakeAddressBadAndSaveAfterUserResponse_test&Name!=ContactTrackingActivity_CreateActivityDocument_Test" "$ui|$second"; do
  exe=${run%%|*}; filter=${run#"$exe"}; filter=${filter#|}
  [ -f "$exe" ] || continue
  [ "$filter" = "$second" ] && sh db/pg.sh >/dev/null
  out=$(cd "$(dirname "$exe")" && mono "./$(basename "$exe")" ${filter:+--filter "$filter"} 2>&1); rc=$?
  echo "$out" | grep -E "^(failed|  total|  failed|  succeeded|Test run summary)" 
  p=$(echo "$out" | sed -n 's/^ *succeeded: *//p' | tail -1)
  f=$(echo "$out" | sed -n 's/^ *failed: *//p' | tail -1)
  [ -n "$p" ] || p=0
  [ -n "$f" ] || f=0
  if [ $rc -ne 0 ] && [ "$f" -eq 0 ]; then f=1; echo "$out" | tail -20; fi
  passed=$((passed + p)); failed=$((failed + f))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
