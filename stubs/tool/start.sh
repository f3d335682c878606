#!/usr/bin/env bash
# Starts SRCV02 against the tool's stand-in (stubs/tool, not part of SRCV02) after the build: socat
# makes a serial line whose one end is the port (COM1, or the port given) in the program's
# working folder, the program runs with the pty shim, and the stand-in holds the other end in the
# foreground. Type "<torque in Nm> <angle in deg>" there to fasten; Ctrl-D ends the stand-in.
set -eu
top=$(cd "$(dirname "$0")/../.." && pwd)
port=${1:-COM1}
cd "$top/SRCV02/src/bin/Debug/net48"
socat pty,raw,echo=0,link="$port" pty,raw,echo=0,link=tool.pty &
socat_pid=$!
trap 'kill $socat_pid 2>/dev/null; rm -f "$port" tool.pty' EXIT
while [ ! -e tool.pty ]; do sleep 0.1; done
LD_PRELOAD="$top/stubs/tool/ptyserial.so" MONO_IOMAP=all mono SRCV02.EXE &
mono "$top/stubs/tool/bin/Debug/net48/ToolStandin.exe" tool.pty
