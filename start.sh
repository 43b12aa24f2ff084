#!/bin/bash
# Starts the program as its users run it: working folder bin/, backslash paths mapped by Mono,
# in a virtual X display when no display is set. Build first with ./build.sh.
cd "$(dirname "$0")/bin"
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  exec mono Eng4VbDemoV3-64.exe "$@"
else
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono Eng4VbDemoV3-64.exe "$@"
fi
