#!/usr/bin/env bash
# Stand-in for the GPS receiver on a serial port (a device: plain). It makes the port COMn
# (default COM1) in the working directory as a pseudo-terminal, replays an NMEA file into it one
# line every 0.2 s and over again, and prints what the program writes to the port on standard
# error. When the program closes the port, a new one is made under the same name.
# Usage: gps.sh [COMn] [file.nmea]
port=${1:-COM1}
track=$(realpath "${2:-$(dirname "$0")/track.nmea}")
while :; do
  socat pty,link="$port",raw,echo=0 \
    SYSTEM:"{ while :; do while IFS= read -r l; do printf '%s\r\n' \"\$l\"; sleep 0.2; done < '$track'; done & } ; exec cat >&2"
done
