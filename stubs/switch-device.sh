#!/bin/bash
# Stand-in for the switch controller, which is not to be had here. It serves a serial line (a pty
# from socat) at the path given, by default COM3 in the working folder, the path that Mono opens for
# PortName "COM3". Each command line "S<n><m>" it gets is printed to standard error and answered
# with "R<n><m>" and CR LF, as the device reports switch n's state m. Usage: switch-device.sh [PATH]
if [ "$1" = --answer ]; then
    while IFS= read -r line; do
        line=${line%$'\r'}
        [ -n "$line" ] || continue
        echo "device got: $line" >&2
        if [[ $line =~ ^S([0-9][01]) ]]; then
            printf 'R%s\r\n' "${BASH_REMATCH[1]}"
        fi
    done
    exit 0
fi
export SWITCH_DEVICE="$0"
exec socat pty,link="${1:-COM3}",raw,echo=0 SYSTEM:'exec bash "$SWITCH_DEVICE" --answer'
