#!/bin/sh
# Builds every part and runs all tests. Needs an X display in DISPLAY, and root for the private
# network namespace that GetVersion's tests run in (no broadcast leaves this machine).
set -e
cd "$(dirname "$0")"
dotnet build MR540.slnx
dotnet test --no-build 001_VBSampleA/tests
dotnet test --no-build 003_VBSampleB/tests
unshare -n sh -c 'ip link set lo up && ip route add default dev lo && dotnet test --no-build 002_GetVersion/tests'
