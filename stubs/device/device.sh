#!/usr/bin/env bash
# STAND-IN for the rebound-jump measuring device (none is attached to these machines).
#   device.sh start        makes the port /dev/ttyACM7 (pick it in the program's port selector) from a
#                          socat pseudo-terminal pair, builds pty_modem_lines.so for the program's
#                          LD_PRELOAD, and logs the traffic in hex; Ctrl-C ends it.
#   device.sh send [FILE]  sends each line of FILE (or standard input) as the device does: the line
#                          as given (fields separated by tabs: sampling time digits, ADC value in
#                          lowercase hex, comment, grounding ms, flight ms, height) ended by CR LF,
#                          DEVICE_LINE_DELAY seconds apart (default 0.3). The comment Ready opens a
#                          session, Result adds a jump and Finished closes it.
# DEVICE_PORT and DEVICE_SIDE change the two ends (defaults /dev/ttyACM7 and /tmp/reboundjump-device).
set -eu
here=$(cd "$(dirname "$0")" && pwd)
port=${DEVICE_PORT:-/dev/ttyACM7}
side=${DEVICE_SIDE:-/tmp/reboundjump-device}

case "${1:-}" in
start)
    [ -f "$here/pty_modem_lines.so" ] || gcc -shared -fPIC -o "$here/pty_modem_lines.so" "$here/pty_modem_lines.c" -ldl
    trap 'kill 0' EXIT
    # socat logs the traffic in hex ("<" is what the program sent); it ends when the program closes
    # the port, so it is started again for the next connect.
    while true; do
        rm -f "$side"
        socat -x pty,raw,echo=0,link="$side" pty,raw,echo=0,link="$port",wait-slave &
        while [ ! -e "$side" ]; do sleep 0.1; done
        echo "device stand-in: port $port, device side $side" >&2
        # Holding the device side open keeps socat running between sends.
        cat "$side" > /dev/null || true
        wait || true
    done
    ;;
send)
    while IFS= read -r line || [ -n "$line" ]; do
        printf '%s\r\n' "$line" > "$side"
        sleep "${DEVICE_LINE_DELAY:-0.3}"
    done < "${2:-/dev/stdin}"
    ;;
*)
    echo "usage: $0 start | send [FILE]" >&2
    exit 2
    ;;
esac
