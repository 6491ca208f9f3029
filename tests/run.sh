#!/bin/bash
# Builds every part and runs all the tests: starts the database servers first where they are not
# running, and runs the tests under Xvfb for the WinForms parts.
set -e
cd "$(dirname "$0")/.."
bash tests/start-servers.sh
export MONO_IOMAP=all
xvfb-run -a dotnet test D2DsyncTool.slnx "$@"
