#!/usr/bin/env bash
# Builds every project and runs all tests under Mono. The tests open windows: run it under a display
# (xvfb-run -a ./test.sh).
set -eo pipefail
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj -nologo -v quiet
out=tests/bin/Debug/net48
log=$(mktemp)
set +e
# The runner is started from the test folder's own copy, so the programs' StartupPath is that folder.
MONO_IOMAP=all mono "$out/xunit.console.exe" "$out/Tests.dll" -noshadow -appdomains denied | tee "$log"
status=${PIPESTATUS[0]}
read -r total errors failed skipped < <(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$log")
echo "Tests: $((total - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
rm -f "$log"
exit "$status"
