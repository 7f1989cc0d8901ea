#!/bin/bash
# A logging run of the viewer against the loopback instrument (stubs/LoopbackInstrument):
# starts the instrument on a free port of 127.0.0.1, lets LoggingSetup (this folder) make the
# record folder and hand over the logging setting as the host does, then starts the viewer in
# Mode::Logging through run-viewer.sh. Stop it from the channel pane's stop button or File > End
# (or send HARD_STOP/NORMAL_STOP with the pipe peer: GennectOnePipePeer.exe --send HARD_STOP
# --to <viewer pid>); the record stays under ROOT_DIR/FOLDER for Viewer mode.
#
# usage: run-logging.sh ROOT_DIR FOLDER [MODEL SERIAL CHANNELS [VERSION]]
#   defaults: LR8450 313000003 CH1__U1,CH1__U2 V1.20 (VERSION: the instrument's firmware, --version)
set -e
here="$(cd "$(dirname "$0")" && pwd)"
main="$(cd "$here/../.." && pwd)"
root="$1"; folder="$2"; model="${3:-LR8450}"; serial="${4:-313000003}"; channels="${5:-CH1__U1,CH1__U2}"; version="${6:-V1.20}"
if [ -z "$root" ] || [ -z "$folder" ]; then
    sed -n '2,10p' "$0"; exit 2
fi
instrument="$main/stubs/LoopbackInstrument/bin/Debug/LoopbackInstrument.exe"
setup="$here/LoggingSetup/bin/Debug/LoggingSetup.exe"
for f in "$instrument" "$setup"; do
    [ -f "$f" ] || { echo "missing $f (dotnet build it first)" >&2; exit 1; }
done
export MONO_IOMAP=all
export DISPLAY="${DISPLAY:-:99}"
mkdir -p "$root"

log="$root/instrument.log"
mono "$instrument" --model "$model" --serial "$serial" --port 0 --channels "$channels" --version "$version" > "$log" 2>&1 &
instpid=$!
trap 'kill $instpid 2>/dev/null' EXIT
for i in $(seq 1 50); do grep -q LISTENING "$log" 2>/dev/null && break; sleep 0.2; done
port="$(head -1 "$log" | awk '{print $2}')"

key="logging-$(date +%s)-$$"
mono "$setup" "$port" "$root/$folder" "$key" "$model" "$serial" "$channels"
LOGGING_SETTING_KEY="$key" "$here/run-viewer.sh" Logging "$root" "$folder"
