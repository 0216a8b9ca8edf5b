#!/bin/bash
# Runs a command with modemlines.c built and preloaded, so that Mono's SerialPort can open the
# switch controller stand-in's pty (see modemlines.c). Usage: preload.sh COMMAND [ARGS...]
set -e
here=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$here/bin"
if [ ! -f "$here/bin/modemlines.so" ] || [ "$here/modemlines.c" -nt "$here/bin/modemlines.so" ]; then
    gcc -shared -fPIC -O2 -o "$here/bin/modemlines.so" "$here/modemlines.c" -ldl
fi
export LD_PRELOAD="$here/bin/modemlines.so${LD_PRELOAD:+:$LD_PRELOAD}"
exec "$@"
