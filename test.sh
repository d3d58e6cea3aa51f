#!/usr/bin/env bash
# Builds the plug-in, the host stand-ins and the tests, starts the database and runs all tests.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
cd "$top"
export MONO_IOMAP=all
export PATH="$top/stubs/shell:$PATH"
dotnet build GarlaRen.sln -nologo -v q
stubs/db/start-db.sh garlaren_test >/dev/null
xvfb-run -a -s "-screen 0 1280x900x24" dotnet test tests/GarlaRen.Tests.vbproj --no-build "$@"
