#!/usr/bin/env bash
# Builds the native stand-ins and every part in the solution, starts the stand-ins (stubs/standins.sh),
# and runs all tests under Mono, on a virtual display.
set -eo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
export PATH="$PWD/stubs/wmic:$PATH"    # the wmic stand-in
make -s -C stubs/native
dotnet build EnterpriseApplications.slnx -nologo -v q -clp:ErrorsOnly
trap 'stubs/standins.sh stop' EXIT
stubs/standins.sh start
# -m:1: one test project at a time, as they share the stand-in's databases.
# Forms that work in Activated (004's) and 003's dialogs, where the focus moves between modal forms as a window
# manager moves it, need one, openbox; the others run without one.
wm='FullyQualifiedName~finjaIntegration.Tests|FullyQualifiedName~jioIntegration.Tests'
plain='FullyQualifiedName!~finjaIntegration.Tests&FullyQualifiedName!~jioIntegration.Tests'
xvfb-run -a -s "-screen 0 1280x1024x24" bash -c "
    dotnet test EnterpriseApplications.slnx --no-build -nologo -m:1 --filter '$plain'; plain=\$?
    openbox > /dev/null 2>&1 &
    dotnet test EnterpriseApplications.slnx --no-build -nologo -m:1 --filter '$wm' && exit \$plain" 2>&1 | tee .test-output.log
awk '/Failed: +[0-9]+, Passed: +[0-9]+/ { gsub(",", ""); f += $4; p += $6 } END { print p " passed, " f " failed" }' .test-output.log
