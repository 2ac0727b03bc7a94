#!/usr/bin/env python3
"""SQL Server stand-in for tests and local runs (Python standard library only).

Speaks TDS 7.4 on 127.0.0.1:1433 (env SQLSTUB_PORT) to System.Data.SqlClient and keeps each
database in a SQLite file under SQLSTUB_DATA (default /var/lib/sqlserver-stub). PRELOGIN answers
that encryption is not supported; LOGIN7 is checked against the logins and databases of
sqlserver.json beside this file. SQL batches and RPC calls of sp_executesql run after the T-SQL
that the project uses is translated for SQLite: GETDATE(), GETUTCDATE(), DATEADD, CAST(x AS Date),
TOP n, IDENTITY columns, NVARCHAR(MAX), dbo. names. Dates are kept as text 'YYYY-MM-DD' and
datetimes as 'YYYY-MM-DD HH:MM:SS.fff'. A column read from a text column of a table goes back as
nvarchar, as declared; other results are typed from their values (int, bigint, datetime, date,
nvarchar). Parameters may be int, bit, datetime, nvarchar or NULL. Errors go back
as ERROR tokens.
"""
import json, os, re, socketserver, sqlite3, struct, sys, threading
from datetime import datetime, date, timedelta, timezone

HERE = os.path.dirname(os.path.abspath(__file__))
CONFIG = json.load(open(os.path.join(HERE, "sqlserver.json"), encoding="utf-8"))
DATA = os.environ.get("SQLSTUB_DATA", "/var/lib/sqlserver-stub")
PORT = int(os.environ.get("SQLSTUB_PORT", "1433"))
PACKET = 4096
COLLATION = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])
DT_RE = re.compile(r"^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d{1,3})?$")
D_RE = re.compile(r"^\d{4}-\d{2}-\d{2}$")
LOCKS = {}


class Text(str):
    """A value read from a column declared as text: it goes back as nvarchar, whatever it looks like."""


for _name in ("NVARCHAR", "VARCHAR", "NCHAR", "CHAR", "NTEXT", "TEXT"):
    sqlite3.register_converter(_name, lambda raw: Text(raw.decode("utf-8")))
sqlite3.register_converter("DATE", lambda raw: raw.decode("utf-8"))  # dates stay text, not Python's own date


class SqlError(Exception):
    def __init__(self, message, number=50000, cls=16):
        super().__init__(message)
        self.number, self.cls = number, cls


# ---------------------------------------------------------------- dates and T-SQL functions
def fmt_dt(d):
    return d.strftime("%Y-%m-%d %H:%M:%S.") + "%03d" % (d.microsecond // 1000)


def parse_dt(s):
    if s is None:
        return None
    s = str(s).strip()
    for f in ("%Y-%m-%d %H:%M:%S.%f", "%Y-%m-%d %H:%M:%S", "%Y-%m-%dT%H:%M:%S.%f", "%Y-%m-%dT%H:%M:%S", "%Y-%m-%d"):
        try:
            return datetime.strptime(s, f)
        except ValueError:
            pass
    raise SqlError("Conversion failed when converting date and/or time from character string.", 241)


UNITS = {"dd": "days", "d": "days", "day": "days", "hh": "hours", "hour": "hours", "mi": "minutes", "n": "minutes",
         "minute": "minutes", "ss": "seconds", "s": "seconds", "second": "seconds"}


def f_dateadd(unit, n, value):
    if value is None or n is None:
        return None
    base = parse_dt(value)
    unit = unit.lower()
    if unit not in UNITS:
        raise SqlError("'%s' is not a recognized dateadd option." % unit, 155, 15)
    result = base + timedelta(**{UNITS[unit]: int(n)})
    return result.strftime("%Y-%m-%d") if D_RE.match(str(value).strip()) else fmt_dt(result)


def f_date(value):
    return None if value is None else parse_dt(value).strftime("%Y-%m-%d")


def f_datetime(value):
    return None if value is None else fmt_dt(parse_dt(value))


def connect(dbname):
    os.makedirs(DATA, exist_ok=True)
    con = sqlite3.connect(os.path.join(DATA, dbname + ".sqlite"), isolation_level=None, check_same_thread=False, timeout=30,
                          detect_types=sqlite3.PARSE_DECLTYPES)
    con.create_function("tds_getdate", 0, lambda: fmt_dt(datetime.now()))
    con.create_function("tds_getutcdate", 0, lambda: fmt_dt(datetime.now(timezone.utc).replace(tzinfo=None)))
    con.create_function("tds_dateadd", 3, f_dateadd)
    con.create_function("tds_date", 1, f_date)
    con.create_function("tds_datetime", 1, f_datetime)
    return con


# ---------------------------------------------------------------- T-SQL to SQLite
def matching_paren(sql, start):
    """Index of the parenthesis closing the one at start, skipping quoted text."""
    depth, i = 0, start
    while i < len(sql):
        c = sql[i]
        if c == "'":
            i = sql.index("'", i + 1)
        elif c == "(":
            depth += 1
        elif c == ")":
            depth -= 1
            if depth == 0:
                return i
        i += 1
    raise SqlError("Incorrect syntax: unbalanced parentheses.", 102, 15)


def translate_casts(sql):
    out, pos = [], 0
    for m in re.finditer(r"\bCAST\s*\(", sql, re.I):
        if m.start() < pos:
            continue
        open_at = m.end() - 1
        close_at = matching_paren(sql, open_at)
        inner = sql[open_at + 1:close_at]
        depth, split = 0, None
        for i, c in enumerate(inner):
            depth += c == "("
            depth -= c == ")"
            if depth == 0 and re.match(r"\s+AS\s+", inner[i:], re.I) and i > 0:
                split = i
        if split is None:
            raise SqlError("Incorrect syntax near 'CAST'.", 102, 15)
        expr = translate_casts(inner[:split])
        typ = re.sub(r"\s+AS\s+", "", inner[split:], count=1, flags=re.I).strip().lower()
        if typ == "date":
            rep = "tds_date(%s)" % expr
        elif typ.startswith(("datetime", "smalldatetime")):
            rep = "tds_datetime(%s)" % expr
        elif typ in ("int", "bigint", "smallint", "tinyint", "bit"):
            rep = "CAST(%s AS INTEGER)" % expr
        elif typ.startswith(("float", "real", "decimal", "numeric", "money")):
            rep = "CAST(%s AS REAL)" % expr
        else:
            rep = "CAST(%s AS TEXT)" % expr
        out.append(sql[pos:m.start()] + rep)
        pos = close_at + 1
    out.append(sql[pos:])
    return "".join(out)


def translate(sql):
    s = re.sub(r"\bGETUTCDATE\s*\(\s*\)", "tds_getutcdate()", sql, flags=re.I)
    s = re.sub(r"\bGETDATE\s*\(\s*\)", "tds_getdate()", s, flags=re.I)
    s = re.sub(r"\bDATEADD\s*\(\s*(\w+)\s*,", lambda m: "tds_dateadd('%s'," % m.group(1), s, flags=re.I)
    s = translate_casts(s)
    s = re.sub(r"\b(\w+)\s+INT\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(\s+NOT\s+NULL)?\s+PRIMARY\s+KEY",
               r"\1 INTEGER PRIMARY KEY AUTOINCREMENT", s, flags=re.I)
    s = re.sub(r"\(\s*MAX\s*\)", "", s, flags=re.I)
    s = re.sub(r"\bdbo\.", "", s, flags=re.I)
    top = re.match(r"^(\s*SELECT\s+)TOP\s*\(?\s*(\d+)\s*\)?\s+", s, re.I)
    if top:
        s = top.group(1) + s[top.end():].rstrip().rstrip(";") + " LIMIT %s" % top.group(2)
    return s


def split_statements(sql):
    parts, start, i = [], 0, 0
    while i < len(sql):
        c = sql[i]
        if c == "'":
            i = sql.index("'", i + 1)
        elif sql.startswith("--", i):
            j = sql.find("\n", i)
            i = len(sql) if j < 0 else j
            continue
        elif c == ";" or (re.match(r"\bGO\b", sql[i:i + 3], re.I) and (i == 0 or sql[i - 1] == "\n")):
            parts.append(sql[start:i])
            start = i + (1 if c == ";" else 2)
        i += 1
    parts.append(sql[start:])
    return [p for p in parts if re.sub(r"--[^\n]*", "", p).strip()]


def column_types(con, table):
    return {r[1].lower(): (r[2] or "").lower() for r in con.execute("PRAGMA table_info(%s)" % table)}


def fit_params(con, sql, params):
    """Date-typed columns keep dates: parameters inserted into them are cut to the date."""
    m = re.match(r"\s*INSERT\s+INTO\s+(\w+)\s*\(([^)]*)\)\s*VALUES\s*\(([^)]*)\)", sql, re.I)
    if not m:
        return params
    types = column_types(con, m.group(1))
    params = dict(params)
    for col, val in zip(m.group(2).split(","), m.group(3).split(",")):
        name, val = col.strip().strip("[]").lower(), val.strip()
        if val.startswith("@") and types.get(name) == "date" and params.get(val[1:]) is not None:
            params[val[1:]] = f_date(params[val[1:]])
    return params


def run(con, sql, params):
    """Runs each statement; yields (columns, rows) for a result set or (None, rowcount)."""
    for stmt in split_statements(sql):
        tsql = translate(stmt)
        try:
            cur = con.execute(tsql, fit_params(con, tsql, params))
        except sqlite3.Error as e:
            raise SqlError(str(e))
        except OverflowError as e:
            raise SqlError(str(e))
        if cur.description:
            yield [d[0] for d in cur.description], cur.fetchall()
        else:
            yield None, max(cur.rowcount, 0)


# ---------------------------------------------------------------- TDS encoding
def us(s):
    return s.encode("utf-16-le")


def b_varchar(s):
    return bytes([len(s)]) + us(s)


def us_varchar(s):
    return struct.pack("<H", len(s)) + us(s)


def done(status=0, count=0, token=0xFD, curcmd=0xC1):
    return struct.pack("<BHHQ", token, status, curcmd, count)


def error(message, number=50000, cls=16, state=1):
    body = struct.pack("<iBB", number, state, cls) + us_varchar(message) + b_varchar("SQLSTUB") + b_varchar("") + struct.pack("<i", 1)
    return struct.pack("<BH", 0xAA, len(body)) + body


def envchange(kind, new, old=""):
    body = bytes([kind]) + b_varchar(new) + b_varchar(old)
    return struct.pack("<BH", 0xE3, len(body)) + body


def typed_column(values):
    vals = [v for v in values if v is not None]
    declared_text = any(isinstance(v, Text) for v in vals)
    if vals and all(isinstance(v, int) for v in vals):
        return "bigint" if any(v > 2147483647 or v < -2147483648 for v in vals) else "int"
    if vals and not declared_text and all(isinstance(v, str) and DT_RE.match(v) for v in vals):
        return "datetime"
    if vals and not declared_text and all(isinstance(v, str) and D_RE.match(v) for v in vals):
        return "date"
    if not vals:
        return "int"
    return "nvarchar_max" if any(len(str(v)) > 4000 for v in vals) else "nvarchar"


def colmetadata(names, types):
    out = bytearray(struct.pack("<BH", 0x81, len(names)))
    for name, t in zip(names, types):
        out += struct.pack("<IH", 0, 0x0001)
        if t == "int":
            out += bytes([0x26, 4])
        elif t == "bigint":
            out += bytes([0x26, 8])
        elif t == "datetime":
            out += bytes([0x6F, 8])
        elif t == "date":
            out += bytes([0x28])
        elif t == "nvarchar_max":
            out += bytes([0xE7]) + struct.pack("<H", 0xFFFF) + COLLATION
        else:
            out += bytes([0xE7]) + struct.pack("<H", 8000) + COLLATION
        out += b_varchar(name)
    return bytes(out)


def plp(data):
    if data is None:
        return struct.pack("<Q", 0xFFFFFFFFFFFFFFFF)
    return struct.pack("<QI", len(data), len(data)) + data + struct.pack("<I", 0) if data else struct.pack("<QI", 0, 0)


def value(t, v):
    if t in ("int", "bigint"):
        n = 4 if t == "int" else 8
        return b"\x00" if v is None else bytes([n]) + int(v).to_bytes(n, "little", signed=True)
    if t == "datetime":
        if v is None:
            return b"\x00"
        d = parse_dt(v)
        days = (d.date() - date(1900, 1, 1)).days
        ms = (d.hour * 3600 + d.minute * 60 + d.second) * 1000 + d.microsecond // 1000
        return b"\x08" + struct.pack("<iI", days, round(ms * 300 / 1000))
    if t == "date":
        return b"\x00" if v is None else b"\x03" + (parse_dt(v).date() - date(1, 1, 1)).days.to_bytes(3, "little")
    if t == "nvarchar_max":
        return plp(None if v is None else us(str(v)))
    return struct.pack("<H", 0xFFFF) if v is None else struct.pack("<H", len(us(str(v)))) + us(str(v))


def result_set(names, rows):
    types = [typed_column([r[i] for r in rows]) for i in range(len(names))]
    out = bytearray(colmetadata(names, types))
    for r in rows:
        out.append(0xD1)
        for t, v in zip(types, r):
            out += value(t, v)
    return bytes(out)


# ---------------------------------------------------------------- TDS decoding
def read_type_value(buf, pos):
    """Reads a parameter's TYPE_INFO and value; returns (python value, new position)."""
    t = buf[pos]
    pos += 1
    if t in (0x26, 0x68, 0x6F):  # INTN BITN DATETIMN
        n = buf[pos + 1]
        raw = buf[pos + 2:pos + 2 + n]
        pos += 2 + n
        if n == 0:
            return None, pos
        if t == 0x26:
            return int.from_bytes(raw, "little", signed=True), pos
        if t == 0x68:
            return int(raw[0] != 0), pos
        days, ticks = struct.unpack("<iI", raw)
        return fmt_dt(datetime(1900, 1, 1) + timedelta(days=days, milliseconds=round(ticks * 1000 / 300))), pos
    if t == 0xE7:  # NVARCHAR, nvarchar(max) as PLP chunks
        maxlen = struct.unpack_from("<H", buf, pos)[0]
        pos += 2 + 5
        if maxlen == 0xFFFF:
            total = struct.unpack_from("<Q", buf, pos)[0]
            pos += 8
            if total == 0xFFFFFFFFFFFFFFFF:
                return None, pos
            raw = bytearray()
            while True:
                n = struct.unpack_from("<I", buf, pos)[0]
                pos += 4
                if n == 0:
                    break
                raw += buf[pos:pos + n]
                pos += n
        else:
            n = struct.unpack_from("<H", buf, pos)[0]
            pos += 2
            if n == 0xFFFF:
                return None, pos
            raw = buf[pos:pos + n]
            pos += n
        return bytes(raw).decode("utf-16-le"), pos
    if t == 0x63:  # NTEXT: SqlClient sends a statement longer than 4000 characters this way
        pos += 4 + 5
        n = struct.unpack_from("<i", buf, pos)[0]
        pos += 4
        if n < 0:
            return None, pos
        return bytes(buf[pos:pos + n]).decode("utf-16-le"), pos + n
    raise SqlError("The stand-in does not read parameters of TDS type 0x%02X." % t)


def skip_headers(buf):
    total = struct.unpack_from("<I", buf, 0)[0] if len(buf) >= 4 else 0
    return total if 4 <= total <= len(buf) and total < 1024 else 0


def parse_rpc(buf):
    pos = skip_headers(buf)
    n = struct.unpack_from("<H", buf, pos)[0]
    pos += 2
    if n == 0xFFFF:
        proc = {10: "sp_executesql"}.get(struct.unpack_from("<H", buf, pos)[0], "?")
        pos += 2
    else:
        proc = bytes(buf[pos:pos + 2 * n]).decode("utf-16-le")
        pos += 2 * n
    pos += 2  # option flags
    params = []
    while pos < len(buf):
        if buf[pos] in (0x80, 0xFF, 0xFE):  # batch separators
            pos += 1
            continue
        n = buf[pos]
        name = bytes(buf[pos + 1:pos + 1 + 2 * n]).decode("utf-16-le")
        pos += 1 + 2 * n + 1  # name, status flags
        val, pos = read_type_value(buf, pos)
        params.append((name, val))
    return proc, params


def parse_login(buf):
    def field(off):
        o, n = struct.unpack_from("<HH", buf, off)
        return bytes(buf[o:o + 2 * n])
    user = field(40).decode("utf-16-le")
    pw = bytes(((((b ^ 0xA5) << 4) & 0xF0) | ((b ^ 0xA5) >> 4)) for b in field(44)).decode("utf-16-le")
    db = field(68).decode("utf-16-le")
    size = struct.unpack_from("<I", buf, 8)[0]
    return user, pw, db, size


# ---------------------------------------------------------------- connection
class Session(socketserver.BaseRequestHandler):
    def read_message(self):
        data, kind = bytearray(), None
        while True:
            head = self.recv_exact(8)
            if head is None:
                return None, None
            kind, status, length = head[0], head[1], struct.unpack(">H", head[2:4])[0]
            body = self.recv_exact(length - 8)
            if body is None:
                return None, None
            data += body
            if status & 0x01:
                return kind, data

    def recv_exact(self, n):
        buf = bytearray()
        while len(buf) < n:
            chunk = self.request.recv(n - len(buf))
            if not chunk:
                return None
            buf += chunk
        return buf

    def send(self, payload, kind=0x04):
        chunks = [payload[i:i + PACKET - 8] for i in range(0, len(payload), PACKET - 8)] or [b""]
        for i, c in enumerate(chunks):
            last = i == len(chunks) - 1
            self.request.sendall(struct.pack(">BBHHBB", kind, 1 if last else 0, len(c) + 8, 0, (i + 1) % 256, 0) + c)

    def handle(self):
        self.con = None
        try:
            while True:
                kind, data = self.read_message()
                if kind is None:
                    break
                if kind == 0x12:
                    self.prelogin()
                elif kind == 0x10:
                    if not self.login(data):
                        break
                elif kind == 0x01:
                    self.batch(data)
                elif kind == 0x03:
                    self.rpc(data)
                elif kind == 0x06:
                    self.send(done(0x20))
                elif kind == 0x0E:
                    self.send(done())
                else:
                    self.send(error("Unsupported TDS packet type 0x%02X." % kind) + done(0x02))
        except (ConnectionError, OSError):
            pass
        finally:
            if self.con:
                self.con.close()

    def prelogin(self):
        opts = [(0x00, bytes([13, 0, 0x0F, 0xA1, 0, 0])), (0x01, b"\x02"), (0x02, b"\x00"), (0x03, b""), (0x04, b"\x00")]
        head_len = 5 * len(opts) + 1
        head, body, off = bytearray(), bytearray(), head_len
        for token, val in opts:
            head += struct.pack(">BHH", token, off, len(val))
            body += val
            off += len(val)
        self.send(bytes(head) + b"\xFF" + bytes(body), 0x04)

    def login(self, data):
        user, pw, db, size = parse_login(data)
        db = db or "master"
        login = next((l for l in CONFIG["logins"] if l["login"].lower() == user.lower()), None)
        if login is None or login["password"] != pw:
            self.send(error("Login failed for user '%s'." % user, 18456, 14) + done(0x02, curcmd=0))
            return False
        dbname = next((d for d in CONFIG["databases"] if d.lower() == db.lower()), None)
        if dbname is None:
            self.send(error('Cannot open database "%s" requested by the login. The login failed.' % db, 4060, 11)
                      + error("Login failed for user '%s'." % user, 18456, 14) + done(0x02, curcmd=0))
            return False
        self.con = connect(dbname)
        self.lock = LOCKS.setdefault(dbname, threading.Lock())
        coll = bytes([7, 5]) + COLLATION + b"\x00"
        ack_body = b"\x01" + bytes([0x74, 0x00, 0x00, 0x04]) + b_varchar("Microsoft SQL Server") + bytes([13, 0, 0x0F, 0xA1])
        self.send(envchange(1, dbname, "master") + struct.pack("<BH", 0xE3, len(coll)) + coll
                  + envchange(4, str(PACKET), str(PACKET)) + struct.pack("<BH", 0xAD, len(ack_body)) + ack_body + done(curcmd=0))
        return True

    def execute(self, sql, params, inproc):
        out = bytearray()
        token = 0xFF if inproc else 0xFD
        try:
            with self.lock:
                results = list(run(self.con, sql, params))
            for i, (names, rows) in enumerate(results):
                more = 0x01 if (inproc or i < len(results) - 1) else 0
                if names is None:
                    out += done(more | 0x10, rows, token, 0xC3)
                else:
                    out += result_set(names, rows) + done(more | 0x10, len(rows), token)
            if not results:
                out += done(0x01 if inproc else 0, 0, token)
        except SqlError as e:
            out += error(str(e), e.number, e.cls) + done(0x02 | (0x01 if inproc else 0), 0, token)
        return bytes(out)

    def batch(self, data):
        sql = bytes(data[skip_headers(data):]).decode("utf-16-le")
        self.send(self.execute(sql, {}, False))

    def rpc(self, data):
        try:
            proc, params = parse_rpc(data)
        except SqlError as e:
            return self.send(error(str(e), e.number, e.cls) + done(0x02))
        if proc.lower() != "sp_executesql" or not params:
            return self.send(error("Could not find stored procedure '%s'." % proc, 2812) + done(0x02))
        sql = params[0][1]
        named = {n.lstrip("@"): v for n, v in params[2:]}
        self.send(self.execute(sql, named, True) + struct.pack("<Bi", 0x79, 0) + done(0, 0, 0xFE, 0xE0))


class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True


if __name__ == "__main__":
    with Server(("127.0.0.1", PORT), Session) as srv:
        print("SQL Server stand-in on 127.0.0.1:%d, databases in %s" % (PORT, DATA), flush=True)
        srv.serve_forever()
