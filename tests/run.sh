#!/usr/bin/env bash
# Builds the tests and runs them under Mono on a virtual display, with a fresh home, temp and
# registry folder for each run, and MONO_IOMAP=all so that its "\" paths work; ends with
# the line "N passed, N failed". A window manager (openbox) lets the window be minimised.
set -u
cd "$(dirname "$0")"
dotnet build MP3Loader.Tests.vbproj -c Release -v q -nologo -clp:ErrorsOnly || exit 1
home=$(mktemp -d)
HOME="$home" TMPDIR="$home" MONO_REGISTRY_PATH="$home/registry" MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
  bash -c 'openbox >/dev/null 2>&1 & sleep 1; timeout 1500 mono --debug bin/Release/net48/MP3Loader.Tests.exe "$@"; code=$?; kill $!; exit $code' _ "$@"
code=$?
rm -rf "$home"
exit $code
