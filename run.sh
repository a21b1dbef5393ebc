#!/usr/bin/env bash
# SelviRo's one script.
#   bash run.sh test   installs what is needed (Debian packages), builds and runs the tests
#   bash run.sh start  builds and starts the program, under Xvfb when no display answers
set -e
cd "$(dirname "$0")"
here=$(pwd)
SUDO=; [ "$(id -u)" = 0 ] || SUDO=sudo
need="mono-devel libmono-system-windows-forms4.0-cil libmono-i18n4.0-all xvfb xauth x11-utils ffmpeg xdg-utils
      pocketsphinx pocketsphinx-en-us espeak-ng fonts-wqy-microhei"
if ! dpkg -s $need >/dev/null 2>&1; then
    $SUDO apt-get update -q
    DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -q $need
fi
if ! xdpyinfo >/dev/null 2>&1; then
    exec xvfb-run -a -s "-screen 0 1400x1000x24" bash "$0" "$@"
fi
# Under Mono, MONO_IOMAP lets the program's paths with "\" reach the files they name.
export MONO_IOMAP=all
pids=()
trap 'for p in "${pids[@]}"; do kill "$p" 2>/dev/null || true; done' EXIT
case "$1" in
test) project=tests; exe=SelviRo.Tests.exe ;;
start) project=src; exe=SelviRo.exe ;;
*) echo "usage: bash run.sh test|start" >&2; exit 2 ;;
esac
dotnet build "$project" -nologo -v q
dotnet build stubs/VendorServer -nologo -v q
dotnet build stubs/CmdExe -nologo -v q
out=$here/$project/bin/Debug/net48
# The vendor's server stand-in, run with dotnet beside the program; it logs what it receives in
# vendor-requests.log and reads a newer version, when there is one, from vendor-newest.txt.
dotnet stubs/VendorServer/bin/Debug/net10.0/VendorServer.dll --port 18642 \
    --accounts stubs/VendorServer/accounts.txt --log "$out/vendor-requests.log" \
    --newest "$out/vendor-newest.txt" >/dev/null & pids+=($!)
for i in $(seq 50); do (echo >/dev/tcp/127.0.0.1/18642) 2>/dev/null && break; sleep 0.2; done
# ffmpeg stands where the program looks for it, and the cmd.exe stand-in is on its PATH.
ln -sf "$(command -v ffmpeg)" "$out/broken.mp4"
export PATH="$here/stubs/bin:$PATH"
cd "$out"
mono "$exe" "${@:2}"
