#!/usr/bin/env bash
# Part of the modem stand-in's start: writes to $1 a copy of Mono's own config with one more
# dllmap, so that Mono's SerialPort opens a pseudo-terminal. Mono asks the port for its modem-line
# signals (set_signal, ioctl TIOCMGET), which a pseudo-terminal refuses; here set_signal goes to
# libc's abs, which answers success, and every other serial function to Mono's helper as before.
set -e
helper=libMonoPosixHelper.so
# Mono reads the entries last to first, and takes the first one's library for the functions that
# no entry names, so set_signal's entry comes first.
entries="<dllentry dll=\"libc.so.6\" name=\"set_signal\" target=\"abs\"/>"
for f in open_serial read_serial poll_serial write_serial close_serial set_attributes \
         get_bytes_in_buffer discard_buffer get_signals breakprop is_baud_rate_legal; do
  entries="$entries<dllentry dll=\"$helper\" name=\"$f\" target=\"$f\"/>"
done
sed "s#</configuration>#<dllmap dll=\"MonoPosixHelper\" os=\"!windows\">$entries</dllmap>\n</configuration>#" /etc/mono/config > "$1"
