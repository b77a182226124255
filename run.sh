#!/usr/bin/env bash
# Starts ServerLoader under Mono:  bash run.sh [config.cfg]
# Builds it and runs its tests:    bash run.sh test
set -e
here=$(cd "$(dirname "$0")" && pwd)

# Host preparation. Mono's file-backed registry lacks the per-user Run key that Windows always has,
# and the Windows DLLs that Form1 declares are replaced by the stand-in in stubs/winapi.c.
mkdir -p ~/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run
# The three names are links to one library, so that they share the token's state.
mkdir -p "$here/stubs/lib"
gcc -shared -fPIC -o "$here/stubs/lib/libkernel32.so" "$here/stubs/winapi.c"
ln -sf libkernel32.so "$here/stubs/lib/libadvapi32.so"
ln -sf libkernel32.so "$here/stubs/lib/libuser32.so"
export LD_LIBRARY_PATH="$here/stubs/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"

# Without a display, a virtual one with icewm, which has a tray.
if [ -z "$DISPLAY" ]; then
    display=:$((50 + RANDOM % 50))
    Xvfb "$display" -screen 0 1024x768x24 -nolisten tcp >/dev/null 2>&1 &
    xvfb=$!
    trap 'kill $wm $xvfb 2>/dev/null' EXIT
    export DISPLAY=$display
    sleep 1
    icewm >/dev/null 2>&1 &
    wm=$!
fi

if [ "$1" = test ]; then
    dotnet test "$here/tests"
else
    dotnet build "$here/src" -c Release -v quiet -nologo
    mono "$here/src/bin/Release/net48/Template.exe" "$@"
fi
