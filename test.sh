#!/usr/bin/env bash
# Installs what the site needs, builds and starts it (start.sh) beside the test-only page, and runs the tests.
set -e
cd "$(dirname "$0")"
apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete mono-fastcgi-server4 nginx-light
bash start.sh
cp tests/testsession.aspx src/
dotnet build tests/Tests.vbproj
# The first request compiles the page.
curl -sf --retry 30 --retry-delay 2 --retry-connrefused -o /dev/null http://127.0.0.1:8080/custom_error_pages/dataintegrityerror.aspx
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Debug/net48/Tests.dll
