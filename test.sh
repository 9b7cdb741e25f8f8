#!/usr/bin/env bash
# Builds every part, the stand-ins and the tests, then runs all tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Miridor.sln
xvfb-run -a dotnet test Miridor.sln --no-build
