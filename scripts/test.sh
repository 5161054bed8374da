#!/bin/bash
# Builds everything and runs all tests (under Xvfb), against the stand-in server with a fresh state; the test
# projects run one after another, since they share that state; the launcher's run in the user's folder that
# lay_out makes.
set -e
. "$(dirname "$0")/common.sh"
build
setup_machine
export VENDOR_STATE_DIR=$(mktemp -d /tmp/vendor-test.XXXX)
start_server
lay_out
trap 'kill $(cat "$PCOTT_ROOT/vendor-server.pid")' EXIT
export USERPROFILE="$PROFILE"
status=0
for project in "$REPO"/tests/*/*.??proj; do
  xvfb-run -a -s "-screen 0 1280x800x24" dotnet test "$project" -c Release -nologo --no-build || status=1
done
exit $status
