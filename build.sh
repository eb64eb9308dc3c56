#!/usr/bin/env bash
# Builds every part (and the stand-ins in stubs/) into each project's bin/Debug/net48.
# "bash build.sh test" then runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
if [ -f stubs/Makefile ]; then make -C stubs; fi
dotnet build QUAVIRIA.slnx
# One test project at a time: the window tests wait on timers and dialogs, which a loaded machine slows.
if [ "${1:-}" = test ]; then xvfb-run -a dotnet test QUAVIRIA.slnx --no-build -m:1; fi
