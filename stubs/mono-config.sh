#!/usr/bin/env bash
# Part of the modem stand-in's start: writes to $1 a copy of Mono's own config with one more
# dllmap, so that Mono's SerialPort opens a pseudo-terminal. Mono asks the port for its modem-line
# signals (set_signal, ioctl TIOCMGET), which a pseudo-terminal refuses, and sets its attributes
# (set_attributes), which a pseudo-terminal refuses with a parity bit (Even or Odd); here both go
# to libc's abs, which answers success, so the pseudo-terminal stays raw as socat set it, and every
# other serial function goes to Mono's helper as before.
set -e
helper=libMonoPosixHelper.so
# Mono reads the entries last to first, and takes the first one's library for the functions that
# no entry names, so the entries for libc come first.
entries="<dllentry dll=\"libc.so.6\" name=\"set_signal\" target=\"abs\"/>"
entries="$entries<dllentry dll=\"libc.so.6\" name=\"set_attributes\" target=\"abs\"/>"
for f in open_serial read_serial poll_serial write_serial close_serial \
         get_bytes_in_buffer discard_buffer get_signals breakprop is_baud_rate_legal; do
  entries="$entries<dllentry dll=\"$helper\" name=\"$f\" target=\"$f\"/>"
done
sed "s#</configuration>#<dllmap dll=\"MonoPosixHelper\" os=\"!windows\">$entries</dllmap>\n</configuration>#" /etc/mono/config > "$1"
