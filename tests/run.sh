#!/usr/bin/env bash
# Builds the program and its tests and runs the tests under Mono with the Twitch.tv stand-in of
# stubs/ (started here when it isn't running), on Xvfb unless a display is set. The runner is run
# from its copy beside the tests: there the program keeps its data/, thumbs/ and settings.ini.
set -uo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
bash "$root/stubs/start.sh" || exit 1
dotnet build -nologo -v quiet "$root/tests/TwitchOrganizer.Tests.vbproj" || exit 1
cd "$root/tests/bin/Debug/net48" || exit 1
display=()
[ -n "${DISPLAY:-}" ] || display=(xvfb-run -a -s "-screen 0 1024x768x24")
# Add, Remove and Refresh restart the program, here the runner, which then prints its usage:
# those lines are left out.
mono xunit.console.exe 2>&1 | sed 's/\xEF\xBB\xBF//g' > usage.txt
"${display[@]}" env MONO_IOMAP=all mono xunit.console.exe TwitchOrganizer.Tests.dll -noappdomain -parallel none 2>&1 \
    | tee runner.log | sed 's/\xEF\xBB\xBF//g' | grep -vxFf usage.txt
code=${PIPESTATUS[0]}
# xunit ends on "Total: T, Errors: E, Failed: F, Skipped: S, ..."; say it plainly too.
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' runner.log | tail -n 1 | tr -dc '0-9 ')
read -r total errors failed skipped <<< "$summary"
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed, ${skipped:-0} skipped"
exit "$code"
