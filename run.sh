#!/usr/bin/env bash
# SelviRo's one script.
#   bash run.sh test   installs what is needed (Debian packages), builds and runs the tests
#   bash run.sh start  builds and starts the program, under Xvfb when no DISPLAY is set
set -e
cd "$(dirname "$0")"
here=$(pwd)
SUDO=; [ "$(id -u)" = 0 ] || SUDO=sudo
need="mono-devel libmono-system-windows-forms4.0-cil xvfb xauth x11-utils ffmpeg xdg-utils"
if ! dpkg -s $need >/dev/null 2>&1; then
    $SUDO apt-get update -q
    DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -q $need
fi
# Under Mono, MONO_IOMAP lets the program's paths with "\" reach the files they name.
export MONO_IOMAP=all
pids=()
trap 'for p in "${pids[@]}"; do kill "$p" 2>/dev/null || true; done' EXIT
if [ -z "$DISPLAY" ]; then
    display=:$((50 + RANDOM % 40))
    Xvfb "$display" -screen 0 1400x1000x24 >/dev/null 2>&1 & pids+=($!)
    export DISPLAY=$display
    sleep 2
fi
case "$1" in
test)
    dotnet build tests -nologo -v q
    cd tests/bin/Debug/net48
    mono SelviRo.Tests.exe "${@:2}"
    ;;
start)
    dotnet build src -nologo -v q
    cd src/bin/Debug/net48
    mono SelviRo.exe
    ;;
*)
    echo "usage: bash run.sh test|start" >&2
    exit 2
    ;;
esac
