#!/usr/bin/env bash
# Installs what is missing (Debian's mono-complete, xvfb, ffmpeg), builds both parts, their
# stand-ins and their tests, and runs all tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
need=""
command -v mono >/dev/null || need="$need mono-complete"
command -v xvfb-run >/dev/null || need="$need xvfb xauth"
command -v ffmpeg >/dev/null || need="$need ffmpeg"
if [ -n "$need" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $need
fi
dotnet build 001_Garlator/tests/Garlator.Tests.vbproj
dotnet build 002_videorecord/tests/videorecord.Tests.vbproj
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
# The tests write the (Mono-emulated) registry, settings and recordings under a fresh home.
export HOME=$(mktemp -d) MONO_IOMAP=all
log=$HOME/nunit.log
set +e
xvfb-run -a mono "$packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe" --agents=1 --noresult \
  001_Garlator/tests/bin/Debug/net48/Garlator.Tests.dll 002_videorecord/tests/bin/Debug/net48/videorecord.Tests.dll 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
set -e
sed -n 's/.*Test Count: [0-9]*, Passed: \([0-9]*\), Failed: \([0-9]*\).*/\1 passed, \2 failed/p' "$log" | tail -1
exit $rc
