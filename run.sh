#!/usr/bin/env bash
# bash run.sh test   installs what is missing, builds, and runs every test
# bash run.sh start  installs what is missing, builds, and starts the program with the SQL Server stand-in
set -euo pipefail
cd "$(dirname "$0")"

packages="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil libmono-sqlite4.0-cil libsqlite3-0 xvfb matchbox-window-manager xdotool"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
dotnet build tests/EvteNo.Tests.vbproj -nologo -v q

export MONO_IOMAP=all MONO_WINFORMS_XIM_STYLE=disabled
# What this script starts in the background (Xvfb, the window manager, the stand-in) stops with it.
started=""
trap 'kill $started 2>/dev/null || true' EXIT
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:77
  Xvfb "$DISPLAY" -screen 0 1024x768x24 >/dev/null 2>&1 &
  started="$!"
  sleep 2
  matchbox-window-manager -use_titlebar yes >/dev/null 2>&1 &
  started="$started $!"
  sleep 1
fi

case "${1:-}" in
  test)
    runner="$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
    mono "$runner" tests/bin/Debug/net48/EvteNo.Tests.dll -noshadow -parallel none -appdomains denied ;;
  start)
    program=src/bin/Debug/net48
    mono stubs/SqlServer/bin/Debug/net48/SqlServerStandIn.exe 14333 "$program/EvteNo.db3" &
    started="$started $!"
    sleep 2
    mono "$program/EvteNo.exe" ;;
  *) echo "usage: bash run.sh test|start" >&2; exit 2 ;;
esac
