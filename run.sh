#!/usr/bin/env bash
# Builds the program with the stand-ins of stubs/ beside it, then starts it or runs the tests.
#   ./run.sh start    the program, on $DISPLAY
#   ./run.sh test     the tests, under Xvfb
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit
build() { # project, output folder
    dotnet build -nologo -v q "$1" -o "$2"
    dotnet build -nologo -v q stubs/mono-webkit -o "$2"
    gcc -shared -fPIC -O2 -o "$2/libkernel32.so" stubs/kernel32/kernel32.c
}
case "${1:-}" in
    start)
        build src build/app
        exec mono build/app/WindowsApplication1.exe ;;
    test)
        build tests build/tests
        cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/* build/tests
        exec xvfb-run -a -s "-screen 0 1920x1200x24" mono build/tests/xunit.console.exe build/tests/Tests.dll -noshadow -parallel none ;;
    *)
        echo "usage: $0 start|test" >&2
        exit 2 ;;
esac
