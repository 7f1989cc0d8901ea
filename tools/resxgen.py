#!/usr/bin/env python3
"""Writes the plainest working .resx for a form, a control or a strongly typed resource class.

The tree came without its .resx files. This tool reads the code that uses a resource set and writes
a .resx that gives it what it asks for:

  resxgen.py form    X.Designer.cs|X.Designer.vb [-o X.resx]
      For a designer that lays itself out through ComponentResourceManager.ApplyResources: each
      control gets a Location and Size (children flow left to right inside their parent, wrapping,
      so nothing overlaps and every control can be reached; a TableLayoutPanel is sized from its
      cells, and gets no LayoutSettings, which Mono refuses from a string), a Text from its name
      where the control shows one, $this.ClientSize / $this.Size / $this.Text, every resources.GetString key (tool tips empty),
      and every resources.GetObject key whose cast names a type below (blank images and icons).
      The output goes beside the designer: X.resx (X.cs is the class file).
  resxgen.py strings Resources.Designer.cs|.vb [-o Resources.resx]
      For a strongly typed resource class: each string property gets the text of its
      "similar to" comment (or a short text from its key), each Bitmap/Image/Icon a blank image.

Existing entries of an existing output file are kept; only missing keys are added.
"""
import base64, os, re, struct, sys, zlib
from xml.sax.saxutils import escape

# ---------------------------------------------------------------- placeholder images
def png(w=16, h=16):
    raw = b"".join(b"\0" + b"\xff\xff\xff\x00" * w for _ in range(h))
    def chunk(t, d):
        c = t + d
        return struct.pack(">I", len(d)) + c + struct.pack(">I", zlib.crc32(c) & 0xffffffff)
    return (b"\x89PNG\r\n\x1a\n" + chunk(b"IHDR", struct.pack(">IIBBBBB", w, h, 8, 6, 0, 0, 0))
            + chunk(b"IDAT", zlib.compress(raw)) + chunk(b"IEND", b""))

def ico():
    # 16x16 32-bit BMP icon, fully transparent
    w = h = 16
    bmp = struct.pack("<IiiHHIIiiII", 40, w, h * 2, 1, 32, 0, w * h * 4 + 64, 0, 0, 0, 0)
    bmp += b"\0" * (w * h * 4) + b"\xff" * (4 * h)  # colours, AND mask (transparent)
    return struct.pack("<HHH", 0, 1, 1) + struct.pack("<BBBBHHII", w, h, 0, 0, 1, 32, len(bmp), 22) + bmp

B64 = 'mimetype="application/x-microsoft.net.object.bytearray.base64"'
def data_bitmap(k):
    return (f'  <data name="{escape(k)}" type="System.Drawing.Bitmap, System.Drawing" {B64}>\n'
            f'    <value>{base64.b64encode(png()).decode()}</value>\n  </data>\n')
def data_icon(k):
    return (f'  <data name="{escape(k)}" type="System.Drawing.Icon, System.Drawing" {B64}>\n'
            f'    <value>{base64.b64encode(ico()).decode()}</value>\n  </data>\n')
def data_str(k, v):
    return f'  <data name="{escape(k)}" xml:space="preserve">\n    <value>{escape(v)}</value>\n  </data>\n'
def data_typed(k, typ, v):
    return f'  <data name="{escape(k)}" type="{typ}">\n    <value>{escape(v)}</value>\n  </data>\n'

HEAD = '''<?xml version="1.0" encoding="utf-8"?>
<root>
  <resheader name="resmimetype">
    <value>text/microsoft-resx</value>
  </resheader>
  <resheader name="version">
    <value>2.0</value>
  </resheader>
  <resheader name="reader">
    <value>System.Resources.ResXResourceReader, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089</value>
  </resheader>
  <resheader name="writer">
    <value>System.Resources.ResXResourceWriter, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089</value>
  </resheader>
'''

def write(out, entries):
    """entries: list of (key, xml). Keeps the keys an existing file already has."""
    old = open(out, encoding="utf-8-sig").read() if os.path.exists(out) else None
    have = set(re.findall(r'<data name="([^"]+)"', old)) if old else set()
    add = "".join(x for k, x in entries if escape(k) not in have and k not in have)
    if old:
        text = old.replace("</root>", add + "</root>")
    else:
        text = HEAD + add + "</root>\n"
    open(out, "w", encoding="utf-8").write(text)
    print(f"{out}: {len([1 for k, _ in entries if k not in have])} entries written")

def words(name):
    n = re.sub(r"^(\$this|this|Me)\.", "", name)
    n = re.sub(r"^(toolStripMenuItem|toolStripButton|toolStripLabel|toolStripStatusLabel|toolStripDropDownButton|"
               r"toolStripSplitButton|toolStripComboBox|toolStripTextBox|toolStripSeparator|contextMenuStrip|menuStrip|"
               r"label|lbl|button|btn|checkBox|chk|chb|cbx|cb|radioButton|rdo|rb|rbtn|groupBox|grp|gb|tabPage|tp|tab|tsmi|tsb|tsl|"
               r"tss|mnu|menu|linkLabel|lnk|llbl|column|col|dgvc|clm|header|colHeader|columnHeader)(?=[A-Z0-9_])", "", n)
    n = n.strip("_")
    if not n or n.isdigit():
        n = name
    n = re.sub(r"(?<=[a-z0-9])(?=[A-Z])|_+", " ", n)
    return n.strip() or name

# ---------------------------------------------------------------- strongly typed resources
def strings_mode(src, out):
    t = open(src, encoding="utf-8-sig", errors="replace").read()
    vb = src.lower().endswith(".vb")
    entries = []
    if vb:
        pat = re.compile(r"((?:[ \t]*'''.*\n)*)[ \t]*(?:Friend|Public|Private)?\s*(?:Shared\s+)?ReadOnly Property (\w+)\(\)\s+As\s+([\w.]+)", re.M)
    else:
        pat = re.compile(r"((?:[ \t]*///.*\n)*)[ \t]*(?:internal|public|private)\s+static\s+([\w.\[\]]+)\s+(\w+)\s*\{", re.M)
    for m in pat.finditer(t):
        doc = m.group(1)
        name, typ = (m.group(2), m.group(3)) if vb else (m.group(3), m.group(2))
        if name in ("ResourceManager", "Culture"):
            continue
        typ = typ.split(".")[-1]
        if typ in ("String", "string"):
            body = re.sub(r"^[ \t]*(?:'''|///) ?", "", doc, flags=re.M)
            s = re.search(r"similar to (.*?)\.?\s*</summary>", body, re.S)
            if s:
                v = s.group(1)
                v = re.sub(r"\s*\[rest of string was truncated\]\s*\"?;?$", "", v)
                v = re.sub(r"\n\s*", "\n", v).strip()
                v = v.replace("&lt;", "<").replace("&gt;", ">").replace("&quot;", '"').replace("&amp;", "&")
                # the comment ends the sentence with a period that is not part of the text
            else:
                v = words(name)
            entries.append((name, data_str(name, v)))
        elif typ in ("Bitmap", "Image"):
            entries.append((name, data_bitmap(name)))
        elif typ == "Icon":
            entries.append((name, data_icon(name)))
        elif typ in ("Byte[]", "byte[]"):
            entries.append((name, f'  <data name="{name}" type="System.Byte[], mscorlib">\n    <value></value>\n  </data>\n'))
    write(out, entries)

# ---------------------------------------------------------------- forms and controls
SIZES = [  # (regex on type name, (w, h))
    (r"(^|\.)(ToolStrip\w*|MenuStrip|StatusStrip|ContextMenuStrip)$", None),
    (r"DataGridView$|ListView$|TreeView\w*$|ListBox$|RichTextBox$|PlotView$|Chart$|PropertyGrid$|WebBrowser$|ReportViewer$", (360, 180)),
    (r"CheckedListBox$", (200, 120)),
    (r"(Button|ButtonEx)$", (100, 26)),
    (r"(CheckBox|RadioButton)$", (150, 22)),
    (r"(Label|LinkLabel)$", (130, 20)),
    (r"(TextBox|TextBoxEx|MaskedTextBox)$", (160, 22)),
    (r"(ComboBox|ComboBoxEx)$", (160, 24)),
    (r"(NumericUpDown)$", (100, 22)),
    (r"(DateTimePicker)$", (180, 22)),
    (r"(ProgressBar)$", (200, 22)),
    (r"(TrackBar)$", (200, 45)),
    (r"(PictureBox)$", (64, 64)),
    (r"(ScrollBar)$", (200, 17)),
]
TEXT_TYPES = r"(Label|Button|CheckBox|RadioButton|GroupBox|TabPage|ToolStrip\w*Item|ToolStripButton|ToolStripLabel|ToolStripStatusLabel|ToolStripDropDownButton|ToolStripSplitButton|ColumnHeader)$"
NO_LAYOUT = r"(Column|ColumnHeader|ToolStrip\w+|ToolTip|ErrorProvider|ImageList|Timer|BindingSource|Dialog|BackgroundWorker|NotifyIcon|ContextMenuStrip|HelpProvider|FileSystemWatcher|DataSet|DataTable)$"

def form_mode(src, out):
    t = open(src, encoding="utf-8-sig", errors="replace").read()
    vb = src.lower().endswith(".vb")
    me = r"(?:this|Me)"
    types = {}
    for m in re.finditer(r"(?:" + me + r"\.|^[ \t]*)(\w+)\s*=\s*(?:new|New)\s+([\w.]+)", t, re.M):
        types.setdefault(m.group(1), m.group(2))
    main = re.sub(r"\.Designer\.(cs|vb)$", r".\1", src, flags=re.I)
    both = t + (open(main, encoding="utf-8-sig", errors="replace").read() if os.path.exists(main) else "")
    cls = re.search(r"(?:class|Class)\s+(\w+)(?:\s*:\s*([\w.]+)|\s*\n\s*Inherits\s+([\w.]+))?", both)
    base = ""
    for c in re.finditer(r"(?:class|Class)\s+(\w+)(?:\s*:\s*([\w.]+)|\s*\n\s*Inherits\s+([\w.]+))", both):
        base = base or c.group(2) or c.group(3) or ""
    root_is_form = bool(re.search(r"(Form|Dialog|Window)$", base) or (not base and cls and re.match(r"(Form|Dialog|Frm)", cls.group(1)))
                        or re.search(r"\.ClientSize\s*=|FormBorderStyle|AutoScaleMode", t)) and not re.search(r"(UserControl|Panel|Control)$", base)
    applied = re.findall(r"ApplyResources\(\s*" + me + r"(?:\.([\w.]+))?\s*,\s*\"([^\"]+)\"", t)
    applied_keys = {k: (c or "$this") for c, k in applied}
    # parent -> children, in Controls.Add order
    children = {}
    cell = {}
    parent_rx = r"(?:(?:" + me + r"\.)?\b(?!" + me + r"\b)([\w.]+)\.|\b)"  # this.X., bare X., or none ($this)
    for m in re.finditer(parent_rx + r"Controls\.Add\(\s*" + me + r"\.(\w+)\s*(?:,\s*(\d+)\s*,\s*(\d+))?\s*\)", t):
        parent = m.group(1) or "$this"
        children.setdefault(parent, [])
        if m.group(2) not in children[parent]:
            children[parent].append(m.group(2))
        if m.group(3):
            cell[m.group(2)] = (int(m.group(3)), int(m.group(4)))
    for m in re.finditer(parent_rx + r"Controls\.AddRange\((?:new|New)[^{]*\{([^}]*)\}", t):
        parent = m.group(1) or "$this"
        for c in re.findall(me + r"\.(\w+)", m.group(2)):
            children.setdefault(parent, [])
            if c not in children[parent]:
                children[parent].append(c)
    # ContainerControl children added in reverse z-order by the designer; lay out in reading order
    for p in children:
        children[p] = list(reversed(children[p]))

    def typ(c):
        return types.get(c, "")

    sizes, locs = {}, {}

    def base_size(c):
        ty = typ(c)
        for rx, sz in SIZES:
            if re.search(rx, ty):
                return sz
        for rx, sz in ((r"Button", (100, 26)), (r"Label", (130, 20)), (r"TextBox", (160, 22)), (r"ComboBox", (160, 24)),
                       (r"CheckBox|Toggle|Switch", (150, 22))):
            if re.search(rx, c, re.I) or re.search(rx, ty):
                return sz
        return (300, 160)

    def layout(p, maxw=600):
        """Lays out p's children; returns p's client size."""
        kids = [k for k in children.get(p, []) if not re.search(NO_LAYOUT, typ(k)) or re.search(r"ToolStrip$|MenuStrip$|StatusStrip$", typ(k))]
        ptyp = typ(p) if p != "$this" else ""
        top, bottom = 0, 0
        if re.search(r"SplitContainer$", ptyp):
            w1, h1 = layout(p + ".Panel1", maxw // 2)
            w2, h2 = layout(p + ".Panel2", maxw // 2)
            return (w1 + w2 + 8, max(h1, h2, 60))
        if re.search(r"TableLayoutPanel$", ptyp):
            cols, rows = {}, {}
            auto = 0
            for k in kids:
                ks = layout(k) if children.get(k) else base_size(k)
                if ks is None:
                    ks = (100, 25)
                ks = (ks[0] + 6, ks[1] + 6)
                sizes[k] = (ks[0] - 6, ks[1] - 6)
                cx, cy = cell.get(k, (0, auto))
                auto += 1
                cell[k] = (cx, cy)
                cols[cx] = max(cols.get(cx, 0), ks[0])
                rows[cy] = max(rows.get(cy, 0), ks[1])
            nc = max(cols) + 1 if cols else 1
            nr = max(rows) + 1 if rows else 1
            cw = [cols.get(i, 20) for i in range(nc)]
            rh = [rows.get(i, 20) for i in range(nr)]
            return (sum(cw) + 4, sum(rh) + 4)
        flow = re.search(r"FlowLayoutPanel$", ptyp)
        for k in kids:
            if re.search(r"(ToolStrip|MenuStrip)$", typ(k)):
                top += 27
            elif re.search(r"StatusStrip$", typ(k)):
                bottom += 24
        x, y, rowh, w = 8, 8 + top, 0, 0
        if re.search(r"GroupBox$|TabPage$", ptyp):
            y += 12
        for k in kids:
            if re.search(r"(ToolStrip|MenuStrip|StatusStrip)$", typ(k)):
                continue
            if re.search(r"TabControl$", typ(k)):
                pages = children.get(k, [])
                pw, ph = 200, 100
                for pg in pages:
                    s = layout(pg, maxw)
                    pw, ph = max(pw, s[0]), max(ph, s[1])
                for pg in pages:
                    sizes[pg] = (pw, ph)
                ks = (pw + 8, ph + 30)
            elif children.get(k):
                ks = layout(k, maxw - 16)
            else:
                ks = base_size(k)
            sizes[k] = ks
            if x > 8 and x + ks[0] > maxw:
                x, y, rowh = 8, y + rowh + 6, 0
            if not flow:
                locs[k] = (x, y)
            x += ks[0] + 6
            rowh = max(rowh, ks[1])
            w = max(w, x)
        return (max(w + 2, 120), y + rowh + 8 + bottom)

    client = layout("$this")
    entries = []
    for key, ctl in applied_keys.items():
        ty = typ(ctl) if ctl != "$this" else ""
        if ctl == "$this":
            if root_is_form:
                entries.append(("$this.ClientSize", data_typed("$this.ClientSize", "System.Drawing.Size, System.Drawing", f"{client[0]}, {client[1]}")))
                entries.append(("$this.Text", data_str("$this.Text", words(cls.group(1)) if cls else "Form")))
            else:
                entries.append(("$this.Size", data_typed("$this.Size", "System.Drawing.Size, System.Drawing", f"{client[0]}, {client[1]}")))
            continue
        if re.search(r"Column$", ty) and "ColumnHeader" not in ty:
            entries.append((key + ".HeaderText", data_str(key + ".HeaderText", words(key))))
            continue
        if ctl in locs:
            entries.append((key + ".Location", data_typed(key + ".Location", "System.Drawing.Point, System.Drawing", "%d, %d" % locs[ctl])))
        if ctl in sizes and sizes[ctl]:
            entries.append((key + ".Size", data_typed(key + ".Size", "System.Drawing.Size, System.Drawing", "%d, %d" % sizes[ctl])))
        if re.search(TEXT_TYPES, ty) or (not ty.startswith("System.") and re.search(r"(Button|Label|CheckBox)$", ty)):
            entries.append((key + ".Text", data_str(key + ".Text", words(key))))
    # GetString / GetObject
    for m in re.finditer(r"(SetToolTip\([^;\n]*)?resources\.GetString\(\s*\"([^\"]+)\"", t):
        k = m.group(2)
        entries.append((k, data_str(k, "" if m.group(1) or k.endswith("ToolTip") else words(k.split(".")[-1] if k.split(".")[-1] not in ("Items", "Text") else k.split(".")[0]))))
    for m in re.finditer(r"\(\s*\(?\s*([\w.<>]+)\s*\)?\s*\(\s*resources\.GetObject\(\s*\"([^\"]+)\"\s*\)\s*\)|CType\(resources\.GetObject\(\"([^\"]+)\"\),\s*([\w.]+)\)", t):
        cast, k = (m.group(1), m.group(2)) if m.group(2) else (m.group(4), m.group(3))
        c = cast.split(".")[-1]
        if c in ("Image", "Bitmap"):
            entries.append((k, data_bitmap(k)))
        elif c == "Icon":
            entries.append((k, data_icon(k)))
        elif c == "ErrorIconAlignment":
            entries.append((k, data_typed(k, "System.Windows.Forms.ErrorIconAlignment, System.Windows.Forms", "MiddleRight")))
        elif c in ("int", "Int32", "Integer"):
            entries.append((k, data_typed(k, "System.Int32, mscorlib", "0")))
        elif c in ("bool", "Boolean"):
            entries.append((k, data_typed(k, "System.Boolean, mscorlib", "False")))
        elif c == "Size":
            entries.append((k, data_typed(k, "System.Drawing.Size, System.Drawing", "100, 20")))
        elif c == "Point":
            entries.append((k, data_typed(k, "System.Drawing.Point, System.Drawing", "0, 0")))
        elif c == "Padding":
            entries.append((k, data_typed(k, "System.Windows.Forms.Padding, System.Windows.Forms", "0, 0, 0, 0")))
        else:
            print(f"  not written (type {cast}): {k}")
    seen, uniq = set(), []
    for k, x in entries:
        if k not in seen:
            seen.add(k); uniq.append((k, x))
    write(out, uniq)

if __name__ == "__main__":
    if len(sys.argv) < 3 or sys.argv[1] not in ("form", "strings"):
        print(__doc__); sys.exit(2)
    src = sys.argv[2]
    out = sys.argv[sys.argv.index("-o") + 1] if "-o" in sys.argv else None
    if sys.argv[1] == "form":
        out = out or re.sub(r"\.Designer\.(cs|vb)$", ".resx", src, flags=re.I)
        form_mode(src, out)
    else:
        out = out or re.sub(r"(\.Designer)?\.(cs|vb)$", ".resx", src, flags=re.I)
        strings_mode(src, out)
