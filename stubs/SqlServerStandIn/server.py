#!/usr/bin/env python3
# Stand-in for the remote SQL Servers of the web portals (the interest-application portal of 009_clwebintresse,
# the fault-report portal of 034_clwebfel): it speaks the part of SQL Server's wire protocol (TDS 7.4, no
# encryption) that System.Data.SqlClient uses for a login, plain batches and parameterized commands
# (sp_executesql), and runs the statements on an SQLite database. The T-SQL forms the portals' SQL uses that
# SQLite lacks are mapped in sql_for_sqlite. Results are sent as nvarchar, bigint, float or varbinary columns.
# The tables are whatever the client creates; every answer is made from what was sent.
# Start: python3 server.py [port] [database file]   (default 14330, an in-memory database; bound to 127.0.0.1)
import re, socketserver, sqlite3, struct, sys, threading

lock = threading.Lock()
db = sqlite3.connect(sys.argv[2] if len(sys.argv) > 2 else ":memory:", check_same_thread=False, isolation_level=None)
COLLATION = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])  # Latin1_General_CI_AS


def sql_for_sqlite(sql):
    """The T-SQL forms SQLite lacks: schema-qualified table names (dbo., garlalio. ...), DELETE without FROM,
    TOP n, GETDATE(); columns named with their schema (dbo.table.column)."""
    sql = re.sub(r"(?i)\b(FROM|JOIN|INTO|UPDATE|DELETE|TABLE)(\s+)(?:\[?\w+\]?)\.(?=[\[\w])", r"\1\2", sql)
    sql = re.sub(r"(?i)\bdbo\.(?=\[?\w+\]?\.)", "", sql)
    sql = re.sub(r"(?i)^(\s*DELETE)(\s+)(?!FROM\b)", r"\1 FROM\2", sql)
    m = re.match(r"(?is)^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s*\(?\s*(\d+)\s*\)?\s+(.*?)(;?\s*)$", sql)
    if m:
        sql = m.group(1) + m.group(3) + " LIMIT " + m.group(2)
    return re.sub(r"(?i)\bGETDATE\(\)", "datetime('now','localtime')", sql)


def split_statements(sql):
    out, cur, quote = [], [], None
    for ch in sql:
        if quote:
            cur.append(ch)
            if ch == quote:
                quote = None
        elif ch in "'\"[":
            quote = "]" if ch == "[" else ch
            cur.append(ch)
        elif ch == ";":
            out.append("".join(cur))
            cur = []
        else:
            cur.append(ch)
    out.append("".join(cur))
    return [s for s in out if s.strip()]


def bvarchar(s):
    return bytes([len(s)]) + s.encode("utf-16-le")


def usvarchar(s):
    return struct.pack("<H", len(s)) + s.encode("utf-16-le")


def token_done(tok, status, count):
    return bytes([tok]) + struct.pack("<HHQ", status, 0xC1 if tok == 0xFD else 0xE0, count)


def token_error(msg):
    body = struct.pack("<iBB", 50000, 1, 16) + usvarchar(msg) + bvarchar("standin") + bvarchar("") + struct.pack("<i", 1)
    return b"\xAA" + struct.pack("<H", len(body)) + body


def result_set(cols, rows):
    kinds = []
    for i in range(len(cols)):
        vals = [r[i] for r in rows if r[i] is not None]
        if vals and all(isinstance(v, int) for v in vals):
            kinds.append("int")
        elif vals and all(isinstance(v, (int, float)) for v in vals):
            kinds.append("float")
        elif vals and all(isinstance(v, bytes) for v in vals):
            kinds.append("bin")
        elif any(isinstance(v, str) and len(v) > 4000 for v in vals):
            kinds.append("max")
        else:
            kinds.append("str")
    out = bytearray(b"\x81" + struct.pack("<H", len(cols)))
    for name, k in zip(cols, kinds):
        out += struct.pack("<IH", 0, 0x0001)
        if k == "int":
            out += b"\x26\x08"
        elif k == "float":
            out += b"\x6D\x08"
        elif k == "bin":
            out += b"\xA5" + struct.pack("<H", 8000)
        else:
            out += b"\xE7" + struct.pack("<H", 0xFFFF if k == "max" else 8000) + COLLATION
        out += bvarchar(name)
    for r in rows:
        out += b"\xD1"
        for v, k in zip(r, kinds):
            if k == "int":
                out += b"\x00" if v is None else b"\x08" + struct.pack("<q", v)
            elif k == "float":
                out += b"\x00" if v is None else b"\x08" + struct.pack("<d", float(v))
            elif k == "bin":
                out += struct.pack("<H", 0xFFFF) if v is None else struct.pack("<H", len(v)) + v
            elif k == "max":
                if v is None:
                    out += b"\xFF" * 8
                else:
                    b = str(v).encode("utf-16-le")
                    out += struct.pack("<QI", len(b), len(b)) + b + struct.pack("<I", 0)
            else:
                if v is None:
                    out += struct.pack("<H", 0xFFFF)
                else:
                    b = str(v).encode("utf-16-le")
                    out += struct.pack("<H", len(b)) + b
    return bytes(out)


def run(sql, params, in_proc):
    """Runs each statement; returns the tokens of their results (DONE for a batch, DONEINPROC inside an RPC)."""
    tok = 0xFF if in_proc else 0xFD
    out = bytearray()
    stmts = split_statements(sql)
    for n, stmt in enumerate(stmts):
        more = 0x01 if (n < len(stmts) - 1 or in_proc) else 0
        try:
            with lock:
                cur = db.execute(sql_for_sqlite(stmt), {k: v for k, v in params.items() if ("@" + k).lower() in stmt.lower()})
                if cur.description:
                    rows = cur.fetchall()
                    out += result_set([d[0] for d in cur.description], rows)
                    out += token_done(tok, 0x10 | more, len(rows))
                else:
                    out += token_done(tok, 0x10 | more, max(cur.rowcount, 0))
        except sqlite3.Error as e:
            out += token_error(str(e)) + token_done(tok, 0x02 | more, 0)
    if not stmts:
        out += token_done(tok, 0, 0)
    return bytes(out)


class Reader:
    def __init__(self, data):
        self.d, self.p = data, 0

    def take(self, n):
        b = self.d[self.p:self.p + n]
        self.p += n
        return b

    def u8(self):
        return self.take(1)[0]

    def u16(self):
        return struct.unpack("<H", self.take(2))[0]

    def value(self):
        """One RPC parameter value after its TYPE_INFO."""
        t = self.u8()
        if t in (0xE7, 0xA7, 0xEF, 0xAF, 0xA5, 0xAD):
            maxlen = self.u16()
            if t in (0xE7, 0xA7, 0xEF, 0xAF):
                self.take(5)
            if maxlen == 0xFFFF:
                total = struct.unpack("<Q", self.take(8))[0]
                if total == 0xFFFFFFFFFFFFFFFF:
                    return None
                b = bytearray()
                while True:
                    n = struct.unpack("<I", self.take(4))[0]
                    if n == 0:
                        break
                    b += self.take(n)
                raw = bytes(b)
            else:
                n = self.u16()
                if n == 0xFFFF:
                    return None
                raw = self.take(n)
            if t in (0xE7, 0xEF):
                return raw.decode("utf-16-le")
            if t in (0xA7, 0xAF):
                return raw.decode("cp1252")
            return raw
        if t in (0x63, 0x23):  # ntext/text
            self.take(4)
            if t == 0x63 or t == 0x23:
                self.take(5)
            n = struct.unpack("<i", self.take(4))[0]
            if n < 0:
                return None
            raw = self.take(n)
            return raw.decode("utf-16-le" if t == 0x63 else "cp1252")
        if t in (0x26, 0x6D, 0x68, 0x6F, 0x6E, 0x24):
            self.u8()
            n = self.u8()
            if n == 0:
                return None
            raw = self.take(n)
            if t == 0x26:
                return int.from_bytes(raw, "little", signed=True)
            if t == 0x6D:
                return struct.unpack("<d" if n == 8 else "<f", raw)[0]
            if t == 0x68:
                return raw[0]
            if t == 0x6E:
                v = int.from_bytes(raw, "little", signed=True)
                return v / 10000.0
            if t == 0x6F:
                import datetime
                days, ticks = struct.unpack("<ii", raw) if n == 8 else struct.unpack("<HH", raw)
                d = datetime.datetime(1900, 1, 1) + datetime.timedelta(days=days, seconds=ticks / 300.0 if n == 8 else ticks * 60)
                return d.strftime("%Y-%m-%d %H:%M:%S")
            return raw.hex()
        if t in (0x6A, 0x6C):
            self.u8(); self.u8(); scale = self.u8()
            n = self.u8()
            if n == 0:
                return None
            raw = self.take(n)
            v = int.from_bytes(raw[1:], "little") / (10 ** scale)
            return v if raw[0] == 1 else -v
        if t == 0x28:  # date
            n = self.u8()
            if n == 0:
                return None
            import datetime
            return (datetime.date(1, 1, 1) + datetime.timedelta(days=int.from_bytes(self.take(3), "little"))).isoformat()
        if t in (0x30, 0x34, 0x38, 0x7F, 0x3E, 0x3B, 0x32):  # fixed-length int/bit/float
            size = {0x30: 1, 0x34: 2, 0x38: 4, 0x7F: 8, 0x3E: 8, 0x3B: 4, 0x32: 1}[t]
            raw = self.take(size)
            if t in (0x3E, 0x3B):
                return struct.unpack("<d" if size == 8 else "<f", raw)[0]
            return int.from_bytes(raw, "little", signed=t != 0x30)
        raise ValueError("parameter type 0x%02X" % t)


def rpc(data):
    r = Reader(data)
    r.take(struct.unpack("<I", data[:4])[0])  # ALL_HEADERS
    n = r.u16()
    proc = r.u16() if n == 0xFFFF else r.take(n * 2).decode("utf-16-le")
    r.u16()
    args, named = [], {}
    while r.p < len(data):
        name = r.take(r.u8() * 2).decode("utf-16-le")
        r.u8()
        v = r.value()
        if name and len(args) >= 2:
            named[name.lstrip("@")] = v
        else:
            args.append(v)
    if proc not in (10, "sp_executesql"):
        return token_error("only sp_executesql is served") + token_done(0xFE, 0x02, 0)
    return run(args[0] or "", named, True) + b"\x79" + struct.pack("<i", 0) + token_done(0xFE, 0x10, 0)


def tds_packets(payload, typ=0x04):
    size = 4096 - 8
    chunks = [payload[i:i + size] for i in range(0, len(payload), size)] or [b""]
    return [struct.pack(">BBHHBB", typ, 1 if i == len(chunks) - 1 else 0, len(c) + 8, 0, (i + 1) % 256, 0) + c
            for i, c in enumerate(chunks)]


def answer(typ, data, mars_asked):
    """The reply to one client message."""
    if typ == 0x12:  # PRELOGIN: version, no encryption, MARS when the client asks for it
        opts = [(0, struct.pack(">IH", 0x0F000000, 0)), (1, b"\x02"), (2, b"\x00"), (3, b""), (4, b"\x01" if mars_asked else b"\x00")]
        off = len(opts) * 5 + 1
        head, body = bytearray(), bytearray()
        for code, val in opts:
            head += struct.pack(">BHH", code, off + len(body), len(val))
            body += val
        return bytes(head) + b"\xFF" + bytes(body)
    if typ == 0x10:  # LOGIN7
        env = lambda t, new, old: bytes([0xE3]) + struct.pack("<H", 1 + len(new) + len(old)) + bytes([t]) + new + old
        ack = b"\x01" + bytes([0x74, 0, 0, 4]) + bvarchar("standin") + bytes([15, 0, 0, 0])
        return (env(1, bvarchar("portal"), bvarchar("master")) + env(7, b"\x05" + COLLATION, b"\x00")
                + env(4, bvarchar("4096"), bvarchar("4096"))
                + b"\xAD" + struct.pack("<H", len(ack)) + ack + token_done(0xFD, 0, 0))
    if typ == 0x01:  # SQL batch
        skip = struct.unpack("<I", data[:4])[0]
        return run(data[skip:].decode("utf-16-le"), {}, False)
    if typ == 0x03:  # RPC
        try:
            return rpc(data)
        except Exception as e:
            return token_error(str(e)) + token_done(0xFD, 0x02, 0)
    if typ == 0x06:  # attention
        return token_done(0xFD, 0x20, 0)
    return token_done(0xFD, 0, 0)  # transaction manager and others: accepted


class Session:
    """One TDS conversation (the connection itself, or one MARS session): assembles messages from packets."""
    def __init__(self):
        self.buf, self.msg, self.seq = bytearray(), bytearray(), 0

    def feed(self, data):
        self.buf += data
        out = []
        while len(self.buf) >= 8:
            length = struct.unpack(">H", self.buf[2:4])[0]
            if len(self.buf) < length:
                break
            typ, status = self.buf[0], self.buf[1]
            self.msg += self.buf[8:length]
            del self.buf[:length]
            if status & 0x01:
                out.append((typ, bytes(self.msg)))
                self.msg = bytearray()
        return out


class Handler(socketserver.BaseRequestHandler):
    def recv_exact(self, n):
        b = bytearray()
        while len(b) < n:
            c = self.request.recv(n - len(b))
            if not c:
                raise EOFError
            b += c
        return bytes(b)

    def handle(self):
        plain, sessions, mars_asked = Session(), {}, False
        try:
            while True:
                first = self.recv_exact(1)
                if first == b"\x53":  # MARS (SMP) packet: SMID, flags, session id, length, seqnum, window
                    h = first + self.recv_exact(15)
                    flags, sid, length, seqnum = h[1], struct.unpack("<H", h[2:4])[0], struct.unpack("<I", h[4:8])[0], struct.unpack("<I", h[8:12])[0]
                    data = self.recv_exact(length - 16)
                    if flags & 0x01:
                        sessions[sid] = Session()
                    if flags & 0x04:
                        sessions.pop(sid, None)
                    if flags & 0x08 and sid in sessions:
                        ses = sessions[sid]
                        for typ, msg in ses.feed(data):
                            for pkt in tds_packets(answer(typ, msg, True)):
                                ses.seq += 1
                                self.request.sendall(struct.pack("<BBHIII", 0x53, 0x08, sid, len(pkt) + 16, ses.seq, seqnum + 1000) + pkt)
                    continue
                h = first + self.recv_exact(7)
                body = self.recv_exact(struct.unpack(">H", h[2:4])[0] - 8)
                for typ, msg in plain.feed(h + body):
                    if typ == 0x12:
                        # the client's MARS option (code 4) in its PRELOGIN
                        p = 0
                        while p < len(msg) and msg[p] != 0xFF:
                            code, off, ln = msg[p], struct.unpack(">H", msg[p + 1:p + 3])[0], struct.unpack(">H", msg[p + 3:p + 5])[0]
                            if code == 4 and ln:
                                mars_asked = msg[off] == 1
                            p += 5
                    for pkt in tds_packets(answer(typ, msg, mars_asked)):
                        self.request.sendall(pkt)
        except (EOFError, ConnectionError):
            pass


class Server(socketserver.ThreadingTCPServer):
    daemon_threads = True
    allow_reuse_address = True


if __name__ == "__main__":
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 14330
    with Server(("127.0.0.1", port), Handler) as s:
        print("listening", port, flush=True)
        s.serve_forever()
