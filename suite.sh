#!/bin/bash
# Builds the suite with its stand-ins, runs every test, and starts the programs under X.
#   ./suite.sh build | test | wellavel /301 | techtools | example
set -e
cd "$(dirname "$0")"
ROOT=$PWD
# Managed calls take the code's backslash paths; both update hosts go to the server stand-in.
export MONO_IOMAP=all http_proxy=http://127.0.0.1:8377
PACKAGES=${NUGET_PACKAGES:-$HOME/.nuget/packages}

build() {
    for project in stubs/Installer stubs/UpdateServer 001_WellaVel/Tests 003_part/Tests 003_part/example; do
        dotnet build -nologo -v q "$project"
    done
}

# Under X: the display there is, else a virtual one.
x() {
    if [ -n "$DISPLAY" ]; then "$@"; else xvfb-run -a "$@"; fi
}

case "$1" in
build)
    build ;;
test)
    build
    x mono "$PACKAGES/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
        001_WellaVel/Tests/bin/Debug/net48/WellaVel.Tests.dll \
        003_part/Tests/bin/Debug/net48/Part.Tests.dll ;;
wellavel)
    build
    if ! (exec 3<>/dev/tcp/127.0.0.1/8377) 2>/dev/null; then
        mono stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe 8377 "$ROOT/stubs/Installer/bin/Debug/net48/Installer.exe" &
        sleep 1
    fi
    x mono 001_WellaVel/src/bin/Debug/net48/WellaVel.exe "$2" ;;
example)
    build
    mono 003_part/example/bin/Debug/net48/Example.exe ;;
*)
    echo "usage: $0 build | test | wellavel /301 | techtools | example" >&2
    exit 2 ;;
esac
