#!/bin/bash
# Builds both programs and runs every test under Xvfb and Mono; ends with "N passed, N failed".
cd "$(dirname "$0")/.." || exit 1
export MONO_IOMAP=all
out=$(mktemp -d)
status=0
for p in CooRecorder94TRIAL CDendro94TRIAL; do
  xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test "tests/$p.Tests/$p.Tests.vbproj" \
    --logger "trx;LogFileName=$p.trx" --results-directory "$out" -v q -clp:ErrorsOnly || status=1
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
