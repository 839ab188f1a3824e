#!/usr/bin/env bash
# Stand-in for the Windows desktop: builds the user32 stand-in (stubs/user32.c) into
# libuser32.so and puts it on LD_LIBRARY_PATH, creates the registry keys that CWallpaper opens
# in Mono's registry store, starts Xvfb when no DISPLAY is set, then runs the command it is given.
set -e
here=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$here/lib"
gcc -shared -fPIC -o "$here/lib/libuser32.so" "$here/user32.c"
export LD_LIBRARY_PATH="$here/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
mkdir -p "$HOME/.mono/registry/CurrentUser/control panel/desktop" \
         "${MONO_REGISTRY_PATH:-/etc/mono/registry}/Users/.default/control panel/desktop"
if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1024x768x24 -nolisten tcp &
    xvfb=$!
    trap 'kill $xvfb' EXIT
    export DISPLAY=:99
    sleep 1
fi
"$@"
