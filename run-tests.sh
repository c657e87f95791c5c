#!/usr/bin/env bash
# Builds all projects and runs the NUnit tests under Mono with a virtual display.
set -eu
cd "$(dirname "$0")"
make -s -C stubs/odbc-dbase
export ODBCSYSINI="$PWD/stubs/odbc-dbase"
dotnet build JalreTra/tests/JalreTra.Tests.vbproj -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
cd JalreTra/tests/bin/Debug/net48
# --inprocess: under Mono the separate test agent can exit before it answers the runner's
# stop call ("RemotingException: Connection closed"), and the runner then drops the results.
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
    mono "$packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe" JalreTra.Tests.dll \
    --inprocess --labels=Before --noresult "$@"
