#!/usr/bin/env bash
# Builds the program and its tests, runs them under Mono (inside xvfb-run when no display is
# set) and ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")"
dotnet build SK2551.Tests.vbproj -nologo -v q || { echo "0 passed, 1 failed"; exit 1; }
cd bin/Debug/net48
export MONO_IOMAP=all
run=(mono xunit.console.exe SK2551.Tests.dll -noappdomain -parallel none)
if [ -z "${DISPLAY:-}" ]; then run=(xvfb-run -a -s "-screen 0 1280x1024x24" "${run[@]}"); fi
"${run[@]}" 2>&1 | tee /tmp/sk2551-tests.log
summary=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" /tmp/sk2551-tests.log | tail -1)
if [ -z "$summary" ]; then echo "0 passed, 1 failed"; exit 1; fi
read -r total errors failed skipped < <(echo "$summary" | sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/')
failed=$((failed + errors))
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$total" -gt 0 ]
