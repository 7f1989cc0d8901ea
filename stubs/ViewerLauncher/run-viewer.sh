#!/bin/bash
# Stand-in for the host program's viewer launch (what PTimeSeries' RunViewer does, until the
# example plug-in host runs it): writes the header list the viewer reads under a tmp key (the
# "GennectHeaderMmf"), starts the parent pipe peer (stubs/GennectOnePipePeer) as the host whose
# process id the viewer reports to, and starts BRILAVEL.GENNECT.One.TimeSeries.exe under Mono.
#
# usage: run-viewer.sh Viewer|Import|Logging ROOT_DIR FOLDER [TITLE] [TYPE]
#   Viewer: FOLDER is a recorded folder under ROOT_DIR (channels.cmf, channel_data/...).
#   Import: FOLDER holds the instrument files to import; the viewer runs 008's import dialog and
#           opens the new record, whose header the peer prints on close (COMMONHEADER ...).
#   Logging: FOLDER is the record the host's monitoring run started (channels.cmf); the logging
#           setting (ProductIoManager saved with CommonUtility.SaveToTmp) is named by the
#           environment variable LOGGING_SETTING_KEY.
# Needs DISPLAY (an Xvfb) and MONO_IOMAP=all (set here). The peer's output goes to
# $ROOT_DIR/pipe-peer.log.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
main="$(cd "$here/../.." && pwd)"
mode="$1"; root="$2"; folder="$3"; title="${4:-$3}"; type="${5:-TimeSeries}"
if [ -z "$mode" ] || [ -z "$root" ] || [ -z "$folder" ]; then
    sed -n '2,16p' "$0"; exit 2
fi
viewer="${VIEWER_EXE:-$main/011_BRILAVEL/src/bin/Debug/BRILAVEL.GENNECT.One.TimeSeries.exe}"
peer="$main/stubs/GennectOnePipePeer/bin/Debug/GennectOnePipePeer.exe"
for f in "$viewer" "$peer"; do
    [ -f "$f" ] || { echo "missing $f (dotnet build it first)" >&2; exit 1; }
done
export MONO_IOMAP=all
export DISPLAY="${DISPLAY:-:99}"

key="viewer-$(date +%s)-$$"
headers="$(mktemp /tmp/viewer-headers-XXXX.json)"
now="$(date '+%Y-%m-%d %H:%M:%S')"
cat > "$headers" <<JSON
[{"uuid":"$folder","folder":"$folder","type":"$type","title":"$title","comment":"","datetime":"$now","date":"${now% *}","time":"${now#* }","check":false,"model":[],"serial":[],"instrument":[],"tag":[],"additional":[],"co_folders":[],"gps":[],"group_path":""}]
JSON
mono "$peer" --save-tmp "$key" "$headers"

# The peer listens as the parent "GennectOne" of its own process id until stdin closes.
mkfifo "$headers.in"
mono "$peer" < "$headers.in" > "$root/pipe-peer.log" 2>&1 &
peerpid=$!
exec 3> "$headers.in"
for i in $(seq 1 50); do grep -q READY "$root/pipe-peer.log" 2>/dev/null && break; sleep 0.2; done

set +e
extra=()
[ -n "$LOGGING_SETTING_KEY" ] && extra+=("GennectLoggingSettingMmf::$LOGGING_SETTING_KEY")
mono "$viewer" "Mode::$mode" "GennectHeaderMmf::$key" "GennectRootDir::$root" "GennectGuid::$peerpid" "UiLanguage::en" "${extra[@]}"
rc=$?
sleep 0.5
echo quit >&3
exec 3>&-
wait $peerpid 2>/dev/null
rm -f "$headers" "$headers.in"
cat "$root/pipe-peer.log"
exit $rc
