#!/usr/bin/env bash
# Builds both programs and runs every test under Mono with the Windows stand-in from stubs/.
set -e
cd "$(dirname "$0")"
dotnet build -c Release -nologo -v q -clp:ErrorsOnly tests/PrilaRa.Tests
dotnet build -c Release -nologo -v q -clp:ErrorsOnly tests/ZallaNor.Tests
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
# A display of the tests' own, without a system tray: under one, Mono's tray icon may hang the exit.
unset DISPLAY
trap 'kill $(jobs -p) 2>/dev/null || true' EXIT
status=0
for program in PrilaRa ZallaNor; do
    # Each program's tests start from the seeded registry and an empty home, in a new folder.
    unset WIN_ROOT
    source stubs/windows.sh
    mono "$packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe" --noresult --timeout=60000 "tests/$program.Tests/bin/Release/net48/$program.Tests.dll" || status=1
done
exit $status
