#!/usr/bin/env bash
# Installs what the build and the tests need, builds both parts and the stub, runs every test
# under Mono and Xvfb with openbox, and ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v xauth >/dev/null || ! command -v openbox >/dev/null || ! command -v xprop >/dev/null; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb xauth fonts-dejavu-core openbox x11-utils || exit 1
fi
dotnet build 001_baseClass/tests/baseClass.Tests.csproj || exit 1
dotnet build 002_mceAlbumArtFinder/tests/mceAlbumArtFinder.Tests.vbproj || exit 1

runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
rm -rf testresults && mkdir testresults
# Under a window manager (openbox, once it holds the display): Mono learns from it which window is active.
xvfb-run -a sh -c 'openbox >/dev/null 2>&1 & for i in $(seq 50); do xprop -root _NET_SUPPORTING_WM_CHECK | grep -q "window id" && break; sleep 0.2; done
    env MONO_IOMAP=all mono "$@"' sh "$runner" \
    001_baseClass/tests/bin/Debug/net48/baseClass.Tests.dll \
    002_mceAlbumArtFinder/tests/bin/Debug/net48/mceAlbumArtFinder.Tests.dll \
    -noshadow -xml testresults/results.xml
status=$?

# Adds up one attribute over the <assembly> elements of the runner's report.
count() {
    grep -o "<assembly [^>]*" testresults/results.xml 2>/dev/null | grep -o " $1=\"[0-9]*\"" | awk -F'"' '{ n += $2 } END { print n + 0 }'
}
passed=$(count passed)
failed=$(( $(count failed) + $(count errors) ))
echo "$passed passed, $failed failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
