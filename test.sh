#!/bin/sh
# Builds every part and runs all tests. Needs an X display in DISPLAY, and root for the private
# network namespace that GetVersion's tests run in (no broadcast leaves this machine).
set -e
cd "$(dirname "$0")"
dotnet build MR540.slnx
dotnet test --no-build 001_VBSampleA/tests
dotnet test --no-build 003_VBSampleB/tests
# GetVersion's tests open the serial converter's stand-in with the modem-line stand-in preloaded.
unshare -n sh -c 'ip link set lo up && ip route add default dev lo &&
    LD_PRELOAD="$PWD/002_GetVersion/tests/bin/Debug/net48/libptyfix.so" dotnet test --no-build 002_GetVersion/tests'
