#!/usr/bin/env bash
# ./start.sh Sync|Optimizer|DalviLor|BravaNix : runs a built program (./test.sh or dotnet build
# Enterprise.sln -c Release builds them) under mono with MONO_IOMAP=all. The device programs
# Sync and DalviLor (both, whichever is started) are first installed into ${DEVICE_ROOT:-/}/Program Files/CaldeRo, as the
# device's installer did (once, and again from a newer build), and run there.
set -eu
cd "$(dirname "$0")"
export MONO_IOMAP=all
case "${1:-}" in
  Sync)      dir=001_Sync/src;            exe=Sync.exe ;;
  Optimizer) dir=002_Optimizer/src;       exe=Optimizer.exe ;;
  DalviLor)  dir=004_DalviLor/src;        exe=CaldeRo.exe ;;
  BravaNix)  dir=005_BravaNix/src;        exe=BravaNix.exe ;;
  *) echo "usage: $0 Sync|Optimizer|DalviLor|BravaNix" >&2; exit 2 ;;
esac
bin=$dir/bin/Release/net48
[ -f "$bin/$exe" ] || dotnet build "$dir" -c Release -nologo -v q
case "$1" in
  Sync|DalviLor)
    dev="${DEVICE_ROOT:-/}/Program Files/CaldeRo"
    mkdir -p "$dev"
    # The device's installer put CaldeRo.exe and Sync.exe side by side, once; a newer build again.
    for b in 001_Sync/src/bin/Release/net48/Sync.exe 004_DalviLor/src/bin/Release/net48/CaldeRo.exe; do
      [ "$b" -nt "$dev/$(basename "$b")" ] && cp -r "$(dirname "$b")"/. "$dev"/
    done
    cd "$dev" ;;
  *) cd "$bin" ;;
esac
# The device's shell activated the screen below a closed one; Optimizer's screens rely on it.
if [ "$1" = Optimizer ] && ! { wm=$(xprop -root _NET_SUPPORTING_WM_CHECK 2>/dev/null | grep -o '0x[0-9a-f]*') && xwininfo -id "$wm" >/dev/null 2>&1; }; then
  matchbox-window-manager >/dev/null 2>&1 &
fi
shift
exec mono "$exe" "$@"
