#!/usr/bin/env bash
# Starts the server (run.sh), runs every test suite against it, stops what it started and exits
# non-zero when anything failed.
set -uo pipefail
top=$(cd "$(dirname "$0")" && pwd)
cd "$top"
./run.sh start || exit 1
trap './run.sh stop' EXIT
fail=0
for project in tests/VB tests/CS; do
  [[ -d $project ]] && { dotnet test "$project" -nologo || fail=1; }
done
if compgen -G "tests/js/*.test.js" > /dev/null; then node --test tests/js/ || fail=1; fi
exit $fail
