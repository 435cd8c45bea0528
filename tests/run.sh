#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono with a display from Xvfb.
# The registry goes to a fresh folder: Mono keeps HKEY_CURRENT_USER under $HOME/.mono.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/nunit.consolerunner
export MONO_REGISTRY_PATH=$(mktemp -d)
HOME=$MONO_REGISTRY_PATH xvfb-run -a mono "$runner/3.16.3/tools/nunit3-console.exe" bin/Debug/net48/PCXFormat.Tests.dll --noresult
