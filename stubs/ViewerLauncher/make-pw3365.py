#!/usr/bin/env python3
"""Writes a sample PW3365 recording for the viewer's Import mode and its harmonics views: the
measurement CSV (the layout 008's power logger filter and 012's PW336XCsv read) and its
HARMONIC/meas0001.hrm (the PW3365 average-only harmonic file 012's PW336XReader reads: a 64-byte
header, then one 0x9F0-byte block per time with the U1 levels of orders 1..13 as big-endian
floats), the same layout tests/CSharpTests/P012/PW336XTests.cs writes. As on the instrument's card,
FOLDER holds one recording folder REC0001 with the files; their names are lower case, since
012's PW336XManager looks for "*.csv" and "HARMONIC/<csv name>.hrm" and Mono matches names
case-sensitively.

usage: make-pw3365.py ROOT_DIR [FOLDER=pw3365] [ROWS=30]
  then: run-viewer.sh Import ROOT_DIR FOLDER   (import it; the viewer opens the new record and
        008 writes SourceData.txt, which the harmonics views read)
"""
import math, os, struct, sys
from datetime import datetime, timedelta

if len(sys.argv) < 2:
    print(__doc__); sys.exit(2)
root = sys.argv[1]
folder = sys.argv[2] if len(sys.argv) > 2 else "pw3365"
rows = int(sys.argv[3]) if len(sys.argv) > 3 else 30
data = os.path.join(root, folder, "REC0001")
os.makedirs(os.path.join(data, "HARMONIC"), exist_ok=True)
start = datetime(2026, 1, 5, 10, 0, 0)
times = [start + timedelta(minutes=i) for i in range(rows)]

lines = ["BRILAVEL PW3365-01(V1.00),SN123456789", "INTERVAL,1min", "WIRING,1P2W", "VT,1.00",
         "Date,Etime,Status,U1[kV],I1[A],P1[kW]"]
for i, t in enumerate(times):
    u = 0.1 + 0.005 * math.sin(i / 10.0)
    a = 1.5 + 0.5 * math.sin(i / 7.0)
    lines.append("%s,%05d:%02d:00,0000,%.4f,%.3f,%.4f" % (t.strftime("%Y-%m-%d %H:%M:%S"), i // 60, i % 60, u, a, u * a))
with open(os.path.join(data, "meas0001.csv"), "w", newline="") as f:
    f.write("\r\n".join(lines) + "\r\n")

HEADER, BLOCK, U1LEVEL = 64, 0x09F0, 0x160 + 0x011C + 4
buf = bytearray(HEADER + BLOCK * rows + 4)
buf[0:36] = b"BRILAVEL PW3365-01(V1.00),123456789\r"
buf[0x28] = 0                                   # wiring 1P2W
for k in range(4):
    buf[0x2C + 4 * k:0x30 + 4 * k] = struct.pack(">f", 1.0)      # VT, CT1..3
for i, t in enumerate(times):
    block = HEADER + BLOCK * i
    buf[block:block + 4] = struct.pack(">I", int((t - datetime(1980, 1, 1)).total_seconds()))
    for order in range(13):
        # the views list the first level as order 1: fundamental about 100 V, then falling
        level = 100.0 + i * 0.1 if order == 0 else 10.0 / (order + 1)
        off = block + U1LEVEL + 4 * order
        buf[off:off + 4] = struct.pack(">f", level)
with open(os.path.join(data, "HARMONIC", "meas0001.hrm"), "wb") as f:
    f.write(buf)
print(data)
