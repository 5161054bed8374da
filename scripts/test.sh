#!/bin/bash
# Builds everything and runs all tests (under Xvfb), against the stand-in server with a fresh state.
set -e
. "$(dirname "$0")/common.sh"
build
setup_machine
export VENDOR_STATE_DIR=$(mktemp -d /tmp/vendor-test.XXXX)
start_server
lay_out
trap 'kill $(cat "$PCOTT_ROOT/vendor-server.pid")' EXIT
xvfb-run -a -s "-screen 0 1280x800x24" dotnet test "$REPO/Pcott.slnx" -c Release -nologo
