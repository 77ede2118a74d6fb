#!/usr/bin/env bash
# Builds the whole solution and runs every test against the stand-in Services API, which it starts and stops.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH" SERVICES_API_TICKER="$(mktemp)"
python3 stubs/services_api.py 8710 "$SERVICES_API_TICKER" 2>/dev/null &
server=$!
trap 'kill $server' EXIT
until (: > /dev/tcp/127.0.0.1/8710) 2>/dev/null; do sleep 0.2; done
dotnet build BackEnd.slnx
# DallaFen's file-encryption test ends in a MsgBox: with no display it throws instead of waiting for a click
env -u DISPLAY dotnet test --no-build 001_DallaFen/tests
xvfb-run -a dotnet test --no-build 002_QuaviLix/tests
