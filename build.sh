#!/usr/bin/env bash
# Builds the driver stand-in and every project, then runs all tests with the stand-in under Xvfb.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -o stubs/hicpd52c/libhicpd52c.so stubs/hicpd52c/hicpd52c.c
cp stubs/hicpd52c/libhicpd52c.so stubs/hicpd52c/libHicpd52c.so
for project in spc52c03/tests Hicpd52c/tests Hicpd52c/example; do
    dotnet build -nologo -v q "$project"
done

export LD_LIBRARY_PATH=$PWD/stubs/hicpd52c${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}
xunit=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe
status=0
for tests in spc52c03/tests/bin/Debug/net48/spc52c03.Tests.dll Hicpd52c/tests/bin/Debug/net48/Hicpd52c.Tests.dll; do
    xvfb-run -a timeout 600 mono "$xunit" "$tests" -noshadow || status=1
done
exit $status
