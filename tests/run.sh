#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono on a display of its own
# from Xvfb. The registry goes to a fresh folder: Mono keeps HKEY_CURRENT_USER under $HOME/.mono.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/nunit.consolerunner/3.16.3/tools/nunit3-console.exe
export MONO_REGISTRY_PATH=$(mktemp -d)
# Xvfb picks a free display and writes its number once it takes connections. -noreset: Mono opens
# and closes a first connection, and its second one fails while Xvfb resets after the first.
Xvfb -displayfd 3 -noreset -screen 0 1400x1000x24 -nolisten tcp 3>"$MONO_REGISTRY_PATH/display" 2>/dev/null &
trap "kill $!" EXIT
while [ ! -s "$MONO_REGISTRY_PATH/display" ]; do sleep 0.1; done
# In process: NUnit's separate agent now and then died under Mono before it reported back.
DISPLAY=:$(cat "$MONO_REGISTRY_PATH/display") HOME=$MONO_REGISTRY_PATH mono "$runner" bin/Debug/net48/PCXFormat.Tests.dll --noresult --inprocess
