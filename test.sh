#!/usr/bin/env bash
# Builds the program and its tests and runs the tests under Mono and Xvfb.
set -eo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel xvfb xauth >/dev/null
fi
dotnet build tests/TravianToolkit.Tests.vbproj -nologo -v q -clp:ErrorsOnly
cd tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a mono xunit.console.exe TravianToolkit.Tests.dll -parallel none -noshadow | tee /tmp/xunit.log
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' /tmp/xunit.log | { read t e f; echo "$((t - e - f)) passed, $((e + f)) failed"; }
