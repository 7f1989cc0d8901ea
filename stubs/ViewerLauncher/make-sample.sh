#!/bin/bash
# Writes a sample instrument file for the viewer's Import mode: a PW3360 measurement CSV (the
# layout 008's power logger filter reads) with ROWS one-minute rows of U1, I1 and P1, into
# ROOT_DIR/FOLDER/MEAS0001.CSV.
#
# usage: make-sample.sh ROOT_DIR [FOLDER=in] [ROWS=120]
#   then: run-viewer.sh Import ROOT_DIR FOLDER   (import it; the viewer opens the new record)
set -e
root="$1"; folder="${2:-in}"; rows="${3:-120}"
if [ -z "$root" ]; then sed -n '2,8p' "$0"; exit 2; fi
mkdir -p "$root/$folder"
out="$root/$folder/MEAS0001.CSV"
{
    printf 'BRILAVEL PW3360-21(V2.48),SN123456789\r\n'
    printf 'INTERVAL,1min\r\n'
    printf 'WIRING,1P2W\r\n'
    printf 'Date,Etime,Status,U1[V],I1[A],P1[kW]\r\n'
    awk -v rows="$rows" 'BEGIN {
        start = mktime("2026 01 05 10 00 00");
        for (i = 0; i < rows; i++) {
            u = 100 + 5 * sin(i / 10.0);
            a = 1.5 + 0.5 * sin(i / 7.0);
            printf "%s,%05d:%02d:00,0000,%.2f,%.3f,%.4f\r\n", strftime("%Y-%m-%d %H:%M:%S", start + 60 * i), int(i / 60), i % 60, u, a, u * a / 1000.0;
        }
    }'
} > "$out"
echo "$out"
