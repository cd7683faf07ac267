#!/usr/bin/env bash
# Starts the built FritzBox Monitor for trying it here: under Xvfb (display :99) with a
# notification area (Debian's trayer), the reverse-search stand-in (Python's http.server over
# stubs/reverse-search on port 8081) and the FritzBox stand-in (netcat listening on port 1012):
# each line typed into this terminal goes to the program as a call-monitor event.
# Arguments are handed to the program (e.g. -autostart).
cd "$(dirname "$0")/.." || exit 1
out=src/bin/Debug/net48
[ -f $out/Einstellungen.ini ] || printf '[Einstellungen]\nFbIP=127.0.0.1\nLookUpURL=http://127.0.0.1:8081/\n' > $out/Einstellungen.ini
export DISPLAY=:99 MONO_IOMAP=all
trap 'kill $(jobs -p) 2>/dev/null' EXIT
Xvfb :99 -screen 0 1024x768x24 &
sleep 1
trayer --edge bottom --align right --widthtype pixel --width 100 &
python3 -m http.server 8081 --bind 127.0.0.1 --directory stubs/reverse-search >/dev/null 2>&1 &
(cd $out && mono FritzBoxMonitor.exe "$@") &
nc -lk 1012
