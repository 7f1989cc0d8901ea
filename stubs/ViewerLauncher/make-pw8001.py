#!/usr/bin/env python3
"""Writes a sample PW8001 simple-mode .BIN for the viewer's Import mode and its power calculation:
the wave container 008's logger filter reads (the same rules as tests/CSharpTests/P008's LR8450
file: a 96-byte base block, three 48-byte section entries, the COM_INFO_WAVE records of a 6-byte
ID, a 2-byte big-endian size and the text, then the samples as stripes of little-endian floats)
with DMOD=SIMPLE, so that Program.cs offers the power calculation. Channels: U1, I1, P1 and the
harmonic channels HU1L/HU1P/HI1L/HI1P of orders 1..3 (level and phase angle), the names the
power calculation (PowerDegreeManager) reads.

usage: make-pw8001.py ROOT_DIR [FOLDER=pw8001] [SAMPLES=20]
  then: run-viewer.sh Import ROOT_DIR FOLDER
"""
import glob, math, os, struct, sys

if len(sys.argv) < 2:
    print(__doc__); sys.exit(2)
root = sys.argv[1]
folder = sys.argv[2] if len(sys.argv) > 2 else "pw8001"
n = int(sys.argv[3]) if len(sys.argv) > 3 else 20
here = os.path.dirname(os.path.abspath(__file__))
# the container tag is the suffix of the name of 008's reader class for it
reader = glob.glob(os.path.join(here, "../../008_BRILAVEL/src/GENNECT/One/TimeSeries/Import/Filter/Logger/ReadHeader*WV.cs"))[0]
tag = os.path.basename(reader)[len("ReadHeader"):-len(".cs")]

channels = []      # (label, unit, values)
def ch(label, unit, f):
    channels.append((label, unit, [f(i) for i in range(n)]))
# fundamental 100 V / 5 A at 30 degrees lag; 3rd harmonic 5 V / 1 A
levels = {1: (100.0, 5.0, 0.0, -30.0), 2: (1.0, 0.2, 10.0, -20.0), 3: (5.0, 1.0, 0.0, -60.0)}
ch("U1", "V", lambda i: 100.0 + 0.1 * math.sin(i / 3.0))
ch("I1", "A", lambda i: 5.0 + 0.05 * math.sin(i / 4.0))
ch("P1", "W", lambda i: 433.0 + math.sin(i / 3.0))
for order, (u, a, pu, pi) in levels.items():
    ch("HU1L%03d" % order, "V", lambda i, u=u: u)
    ch("HU1P%03d" % order, "deg", lambda i, p=pu: p)
    ch("HI1L%03d" % order, "A", lambda i, a=a: a)
    ch("HI1P%03d" % order, "deg", lambda i, p=pi: p)

def pad(text, size):
    b = text.encode("ascii")
    return b + b"\0" * (size - len(b))

records, count = bytearray(), 0
def record(rid, value):
    global count
    v = value.encode("ascii")
    records.extend(pad(rid, 6) + struct.pack(">H", len(v)) + v)
    count += 1
for rid, value in [("MDEL", "PW8001"), ("SERI", "123456789"), ("DMOD", "SIMPLE"), ("WIRE", "1P2W"),
                   ("SAMP", "1"), ("SECO", "s"), ("DNUM", str(n)), ("TTIM", "2026-01-05 10:00:00"),
                   ("TENA", "FREE_RUN"), ("TPOS", "0"), ("FTOP", "0"), ("ORDR", "STRIPE"), ("ENDI", "LE"),
                   ("CNM1", str(len(channels))), ("CNM2", str(len(channels))), ("SSIZ", str(4 * len(channels)))]:
    record(rid, value)
for c, (label, unit, _) in enumerate(channels):
    no = str(c + 1)
    for rid, value in [("CBGN", no), ("DTYP", "FLOAT"), ("DSIZ", "4"), ("SOFS", str(4 * c)),
                       ("LAB1", label), ("CHUN", unit), ("CEND", no)]:
        record(rid, value)
info = pad("COM_INFO_WAVE", 16) + pad(str(len(records)), 16) + pad(str(count), 16) + records
data = b"".join(struct.pack("<f", values[i]) for i in range(n) for (_, _, values) in channels)
info_address = 96 + 3 * 48
data_address = info_address + len(info)
base = bytearray(96)
base[0:8] = pad(tag, 8)
base[40:48] = pad("PW8001", 8)
base[64:80] = pad("123456789", 16)
base[88:92] = pad("3", 4)
table = (pad("COM_INFO_WAVE", 16) + pad("%X" % info_address, 16) + pad("%X" % len(info), 16) +
         pad("COM_DATA_WAVE", 16) + pad("%X" % data_address, 16) + pad("%X" % len(data), 16) +
         pad("COM_OTHER", 16) + pad("0", 16) + pad("0", 16))
out = os.path.join(root, folder)
os.makedirs(out, exist_ok=True)
with open(os.path.join(out, "DATA0001.BIN"), "wb") as f:
    f.write(bytes(base) + table + info + data)
print(os.path.join(out, "DATA0001.BIN"))
