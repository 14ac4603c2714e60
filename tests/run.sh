#!/bin/bash
# Builds both programs and runs every test under Xvfb and Mono; ends with "N passed, N failed".
cd "$(dirname "$0")/.." || exit 1
export MONO_IOMAP=all
out=$(mktemp -d)
status=0
for p in CooRecorder94TRIAL CDendro94TRIAL; do
  for try in 1 2; do
    xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test "tests/$p.Tests/$p.Tests.vbproj" \
      --logger "trx;LogFileName=$p.trx" --results-directory "$out" \
      --blame-hang-timeout 3m --blame-hang-dump-type none -v q -clp:ErrorsOnly 2>&1 | tee "$out/$p.log"
    [ "${PIPESTATUS[0]}" -eq 0 ] && break
    # Mono's native drawing libraries now and then crash the test host itself, and Mono's crash report may then hang
    # (the blame collector ends a test host that stays silent 3 minutes): run that project once more then.
    if [ "$try" -eq 1 ] && grep -qi "Test host process crashed\|test run was aborted" "$out/$p.log"; then
      echo "The test host crashed; running $p's tests again"; rm -f "$out/$p.trx"; continue
    fi
    status=1; break
  done
done
passed=0; failed=0
for f in "$out"/*.trx; do
  [ -f "$f" ] || continue
  c=$(grep -o '<Counters [^>]*>' "$f")
  passed=$((passed + $(echo "$c" | sed -n 's/.* passed="\([0-9]*\)".*/\1/p')))
  failed=$((failed + $(echo "$c" | sed -n 's/.* failed="\([0-9]*\)".*/\1/p')))
done
echo "$passed passed, $failed failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
