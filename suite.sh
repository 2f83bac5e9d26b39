#!/bin/bash
# Builds the suite with its stand-ins, runs every test, and starts the programs under X.
#   ./suite.sh build | test | wellavel /301 | techtools | example
set -e
cd "$(dirname "$0")"
ROOT=$PWD
# Managed calls take the code's backslash paths.
export MONO_IOMAP=all
# Both update hosts go to the server stand-in; set only for the tests and WellaVel, not for the build's restore.
PROXY=http://127.0.0.1:8377
PACKAGES=${NUGET_PACKAGES:-$HOME/.nuget/packages}
# TechTools' Windows DLLs come from the native stand-in, mapped in a copy of Mono's own config.
LIB=$ROOT/stubs/win32/libwin32stub.so
export MONO_CONFIG=$ROOT/stubs/win32/mono.config

build() {
    cc -shared -fPIC -o "$LIB" stubs/win32/win32.c
    maps=""
    for dll in kernel32 kernel32.dll advapi32.dll pmAccess.dll; do
        maps="$maps<dllmap dll=\"i:$dll\" target=\"$LIB\"/>"
    done
    sed -e '/i:kernel32.dll/,/<\/dllmap>/d' -e "s#</configuration>#$maps</configuration>#" /etc/mono/config > "$MONO_CONFIG"
    for project in stubs/Installer stubs/UpdateServer stubs/Workstation 001_WellaVel/Tests 002_TechTools/Tests 003_part/Tests 003_part/example; do
        dotnet build -nologo -v q "$project"
    done
}

# The stand-in workstation in the given folder, where TechTools and its tests then run: Mono's
# registry files, the user's folders and the install folders are laid out there when missing.
workstation() {
    mkdir -p "$1"
    cd "$1"
    export HOME=$PWD/home MONO_REGISTRY_PATH=$PWD/registry PATH=$ROOT/stubs/programs:$PATH
    mono "$ROOT/stubs/Workstation/bin/Debug/net48/Workstation.exe"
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
    workstation "$ROOT/.test-workstation"
    export http_proxy=$PROXY
    x timeout 900 mono "$PACKAGES/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
        "$ROOT/001_WellaVel/Tests/bin/Debug/net48/WellaVel.Tests.dll" \
        "$ROOT/002_TechTools/Tests/bin/Debug/net48/TechTools.Tests.dll" \
        "$ROOT/003_part/Tests/bin/Debug/net48/Part.Tests.dll" ;;
wellavel)
    build
    if ! (exec 3<>/dev/tcp/127.0.0.1/8377) 2>/dev/null; then
        mono stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe 8377 "$ROOT/stubs/Installer/bin/Debug/net48/Installer.exe" &
        sleep 1
    fi
    http_proxy=$PROXY x mono 001_WellaVel/src/bin/Debug/net48/WellaVel.exe "$2" ;;
techtools)
    build
    workstation "$ROOT/workstation"
    x mono "$ROOT/002_TechTools/src/bin/Debug/net48/TechTools.exe" ;;
example)
    build
    mono 003_part/example/bin/Debug/net48/Example.exe ;;
*)
    echo "usage: $0 build | test | wellavel /301 | techtools | example" >&2
    exit 2 ;;
esac
