#!/usr/bin/env bash
# Builds the tests and runs them under Mono on a virtual display, with a fresh home folder for the
# program's settings and Mono's registry; ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")"
dotnet build MP3Loader.Tests.vbproj -c Release -v q -nologo -clp:ErrorsOnly || exit 1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
out=bin/Release/net48
home=$(mktemp -d)
HOME="$home" XDG_CONFIG_HOME="$home/.config" xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono "$runner" "$out/MP3Loader.Tests.dll" -noappdomain -parallel none -noshadow -xml "$out/results.xml" "$@"
code=$?
rm -rf "$home"
if [ -f "$out/results.xml" ]; then
  total=$(grep -o 'total="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
  failed=$(grep -o 'failed="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
  skipped=$(grep -o 'skipped="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
  echo "$((total - failed - skipped)) passed, $failed failed"
fi
exit $code
