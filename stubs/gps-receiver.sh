#!/usr/bin/env bash
# Stand-in for a GPS receiver on a serial port, a device this machine lacks. socat makes a
# pseudo-terminal and links it as /dev/ttyUSB9, where Mono's SerialPort finds ports; this script
# feeds it the NMEA sentences of a file, one block a second (blocks are separated by blank lines),
# and starts again at the end. The script becomes socat, so a kill of its process id ends it.
# Mono opens the port when the program runs with LD_PRELOAD=<...>/libgarnevio_serial.so
# (serialshim.c).
# Usage: gps-receiver.sh sentences.nmea [device]
set -euo pipefail
sentences=$1
device=${2:-/dev/ttyUSB9}

feed() {
    while :; do
        while IFS= read -r line || [ -n "$line" ]; do
            if [ -z "$line" ]; then sleep 1; else printf '%s\r\n' "$line"; fi
        done < "$sentences"
        sleep 1
    done
}

exec socat -u STDIN PTY,link="$device",raw,echo=0,mode=666 < <(feed)
