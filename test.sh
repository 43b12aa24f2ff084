#!/bin/bash
# Builds the program and the tests into bin/ and runs the tests (xunit console under mono,
# in a virtual X display when none is set).
set -euo pipefail
cd "$(dirname "$0")"
./build.sh
dotnet build tests/DshEngClass.Tests/DshEngClass.Tests.csproj -c Release -o bin -nologo -v q -clp:NoSummary
dotnet build tests/PrinoRix.Tests/PrinoRix.Tests.vbproj -c Release -o bin -nologo -v q -clp:NoSummary
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
cd bin
args=(mono "$runner" DshEngClass.Tests.dll PrinoRix.Tests.dll -noshadow -parallel none -appdomains denied)
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  "${args[@]}"
else
  xvfb-run -a -s "-screen 0 1280x1024x24" "${args[@]}"
fi
