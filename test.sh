#!/usr/bin/env bash
# Builds the solution and runs the tests under Mono with a virtual display.
# Mono's GDI+ (libgdiplus) is not safe for threads that draw at once, as the video threads do
# beside the window's painting, and it can end the runtime natively; Mono's crash report can
# then hang in the debugger it starts, so that is turned off. A run is also stopped after 20
# minutes, and a run that ends without the runner's summary is made once more. A test that
# fails is not run again. Each run has a new home folder, so that the program's settings that
# the tests write (Mono's registry, the file dialog's last folder) neither reach the user's own
# nor come from an earlier run: a last folder that is gone leaves the file dialog open.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Elvivex.sln -nologo -v q
export ALSA_CONFIG_PATH="$PWD/stubs/Sound/asound.conf"
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
export MONO_IOMAP=all MONO_DEBUG=no-gdb-backtrace
log=$(mktemp)
set +e
for attempt in 1 2; do
  HOME=$(mktemp -d) timeout -k 30 1200 xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -parallel none | tee "$log"
  rc=${PIPESTATUS[0]}
  summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$log" | tail -1)
  [ -n "$summary" ] && break
  echo "tests: run $attempt ended without a summary (exit $rc)"
done
set -e
[ -n "$summary" ] || exit 1
read -r total errors failed skipped <<<"$(echo "$summary" | tr -dc '0-9 ' | xargs)"
echo "tests: $((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
exit "$rc"
