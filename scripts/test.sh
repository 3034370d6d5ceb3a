#!/usr/bin/env bash
# Builds and runs all the tests: starts the site (scripts/start.sh: build, PostgreSQL with the
# sample data, the fastcgi server, nginx), runs the VB xunit tests against it under Mono, then
# the page script's test with node's test runner.
set -euo pipefail
cd "$(dirname "$0")/.."
bash scripts/start.sh
dotnet build tests/App.Tests.vbproj -nologo -v quiet
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: *//')
status=0
mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/App.Tests.dll || status=1
node --test tests/js/ || status=1
exit $status
