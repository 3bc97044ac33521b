#!/usr/bin/env bash
# Builds both programs, the report library stand-in and the tests into build/, then runs the tests under
# Mono in a fresh working folder (run/tests), against the hosts stubs/start-hosts.sh starts.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$root/Tests/EldaTiaTests.vbproj" -v q -nologo
work="$root/run/tests"; rm -rf "$work"; mkdir -p "$work"; cd "$work"
PATH="$root/stubs:$PATH" DISPLAY=${DISPLAY:-:99} mono "$root/build/EldaTiaTests.exe" "$@"
