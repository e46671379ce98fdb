#!/bin/sh
# Builds and starts the site (start.sh), builds the tests and runs them under Mono against it.
set -e
root=$(cd "$(dirname "$0")" && pwd)
"$root/start.sh"
dotnet build "$root/tests/Tests.vbproj" -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
mono "$packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe" "$root/tests/bin/Tests.dll" --noresult
