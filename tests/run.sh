#!/usr/bin/env bash
# The README's test command (as root): brings up the stand-ins (stubs/up.sh), builds both parts
# with the tests, and runs them under Mono with xunit's console runner on an Xvfb display.
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
bash "$root/stubs/up.sh"
dotnet build "$root/tests/tests.vbproj" -nologo -v q -clp:ErrorsOnly
cd "$root/tests/bin/Debug/net48"
PATH="$root/stubs:$PATH" MONO_IOMAP=all xvfb-run -a mono xunit.console.exe tests.dll -noappdomain -parallel none
