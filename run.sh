#!/usr/bin/env bash
# Builds everything (library, the board stand-in in stubs/kernel32, both programs, tests) and then
#   ./run.sh test   runs every test
#   ./run.sh cs     starts the C# test program
#   ./run.sh vb     starts the VB test program
# under Mono; without a display it runs under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 1024x768x24" bash "$0" "$@"; fi
dotnet build AN21XX.sln -nologo -v q
case "${1:-}" in
test)
	packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
	mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
		tests/*/bin/Debug/net48/*.Tests.dll -noshadow -parallel none ;;
cs) mono CSSample/bin/Debug/net48/CSSample.exe ;;
vb) mono VBNETTestCSSample/bin/Debug/net48/VBNETTestCSSample.exe ;;
*) echo "usage: ./run.sh test|cs|vb" >&2; exit 2 ;;
esac
