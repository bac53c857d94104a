#!/usr/bin/env bash
# The README's start command (as root): brings up the stand-ins (stubs/up.sh), builds the program
# and starts it, on the current DISPLAY or on Xvfb where there is none.
set -e
root=$(cd "$(dirname "$0")" && pwd)
bash "$root/stubs/up.sh"
dotnet build "$root/001_part/src/part.vbproj" -nologo -v q -clp:ErrorsOnly
cd "$root/001_part/src/bin/Debug/net48"
export PATH="$root/stubs:$PATH" MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono part.exe; else exec xvfb-run -a mono part.exe; fi
