#!/bin/bash
# Builds and runs the tests on the X display that xvfb-run gives, with a window manager so that
# the form's window can be active and take keys. The services must be running
# (scripts/services.sh start). Usage: MONO_IOMAP=all xvfb-run -a bash scripts/test.sh
cd "$(dirname "$0")/.."
openbox >/dev/null 2>&1 &
WM=$!
sleep 1
dotnet test tests "$@"
STATUS=$?
kill $WM 2>/dev/null
exit $STATUS
