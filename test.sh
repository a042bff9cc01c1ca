#!/usr/bin/env bash
# Builds and starts the site (start.sh), runs the tests against it, prints "N passed, N failed" and stops the site.
# Fails when a test fails or none ran.
set -uo pipefail
root=$(cd "$(dirname "$0")" && pwd)
"$root/start.sh" || exit 1
rm -rf "$root/tests/TestResults"
dotnet test "$root/tests" --logger "trx;LogFileName=results.trx"
status=$?
kill $(cat "$root/.run/pids") 2>/dev/null
counters=$(grep -o '<Counters [^>]*>' "$root/tests/TestResults/results.trx" 2>/dev/null)
passed=$(echo "$counters" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]\+')
failed=$(echo "$counters" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]\+')
echo "${passed:-0} passed, ${failed:-0} failed"
[ "$status" -eq 0 ] && [ "${passed:-0}" -gt 0 ]
