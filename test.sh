#!/usr/bin/env bash
# Builds every part, the stand-ins and the tests, starts the SQL Server stand-in (MariaDB behind a
# TDS front) and the web API stand-in of the document store, then runs all tests under Mono, with a
# display for the forms.

set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Miridor.sln
bash stubs/SqlServer/start.sh
bash stubs/GedApi/start.sh

# One test assembly at a time (-m:1): the tests of 003, 006 and the add-ins share this machine's avo.ini.
# -noreset: the display stays up between one test assembly and the next (a reset under load refuses the next one's forms).
timeout 1800 xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" dotnet test Miridor.sln --no-build -m:1

