#!/usr/bin/env python3
"""Stand-in for Microsoft SQL Server, for tries and tests on this machine (not part of the suite).

A small TDS 7.4 server that the project's unchanged SqlClient code talks to, backed by SQLite:
one database file per catalog name under the data folder, created on first use from
database/schema.sql. It answers SQL batches, sp_executesql RPC calls with parameters and
transaction requests, and the SQL Server Browser's UDP 1434 instance lookup, so that a data
source such as .\\gft reaches it. Any SQL login is accepted. The T-SQL the parts send is
translated only as far as they use it (see translate()).

    python3 stubs/sqlserver/tds_server.py PORT[,PORT...] [DATA_FOLDER]
"""
import datetime
import os
import re
import socket
import sqlite3
import struct
import sys
import threading

HERE = os.path.dirname(os.path.abspath(__file__))
SCHEMA = os.path.join(HERE, '..', '..', 'database', 'schema.sql')


# ---------------------------------------------------------------- T-SQL to SQLite

def split_statements(sql):
    """Splits a batch on semicolons outside quotes, brackets and -- comments."""
    parts, cur, quote = [], [], None
    for i, ch in enumerate(sql):
        if quote == '\n':
            if ch == '\n':
                quote = None
                cur.append(ch)
        elif quote:
            cur.append(ch)
            if ch == quote:
                quote = None
        elif ch in "'\"[":
            quote = ']' if ch == '[' else ch
            cur.append(ch)
        elif sql.startswith('--', i):
            quote = '\n'
        elif ch == ';':
            parts.append(''.join(cur))
            cur = []
        else:
            cur.append(ch)
    parts.append(''.join(cur))
    return [p for p in parts if p.strip()]


def move_top_to_limit(sql):
    """SELECT TOP n ... becomes SELECT ... LIMIT n at the end of the same (sub)query."""
    m = re.search(r'\bselect\s+(distinct\s+)?top\s*\(?\s*(\d+)\s*\)?', sql, re.I)
    if not m:
        return sql
    depth, end, quote = 0, len(sql), None
    for i in range(m.end(), len(sql)):
        ch = sql[i]
        if quote:
            quote = None if ch == quote else quote
        elif ch == "'":
            quote = ch
        elif ch == '(':
            depth += 1
        elif ch == ')':
            if depth == 0:
                end = i
                break
            depth -= 1
    head = sql[:m.start()] + 'select ' + (m.group(1) or '')
    return move_top_to_limit(head + sql[m.end():end] + ' limit ' + m.group(2) + sql[end:])


TYPE_WORDS = r'(?:n?varchar|n?char|int|bigint|smallint|tinyint|bit|float|real|datetime|date|decimal|numeric|money)'


def translate(sql):
    """The T-SQL constructs the parts send, in SQLite's words. Text in quotes stays as it is."""
    # + next to a string is T-SQL's concatenation, SQLite's ||.
    def code(part, after_literal):
        part = translate_code(part)
        return re.sub(r'^\s*\+', ' ||', part) if after_literal else part
    out, pos = [], 0
    for m in re.finditer(r"N?'(?:[^']|'')*'", sql):
        out.append(re.sub(r'\+\s*$', '|| ', code(sql[pos:m.start()], pos)))
        lit = m.group(0)
        out.append(lit[1:] if lit[0] in 'Nn' else lit)
        pos = m.end()
    out.append(code(sql[pos:], pos))
    return move_top_to_limit(''.join(out))


def translate_code(s):
    s = re.sub(r'\bwith\s*\(\s*nolock\s*\)', ' ', s, flags=re.I)
    s = re.sub(r'@@identity|scope_identity\s*\(\s*\)', 'last_insert_rowid()', s, flags=re.I)
    s = re.sub(r'\bisnull\s*\(', 'ifnull(', s, flags=re.I)
    s = re.sub(r'\bsys\.tables\b', 'sys_tables', s, flags=re.I)
    s = re.sub(r'\b(\w+)\.(?:dbo)?\.(\w+)', r'"\1".\2', s)
    s = re.sub(r'\bconvert\s*\(\s*(' + TYPE_WORDS + r')\s*(\(\s*\d+\s*\))?\s*,', r"tsql_convert('\1\2',", s, flags=re.I)
    s = re.sub(r'\bdbo\.', '', s, flags=re.I)
    return s


def translate_create(sql):
    """CREATE TABLE columns: identity, case-insensitive text, getdate() defaults."""
    sql = re.sub(r'\b(int|bigint)\s+identity\s*(\(\s*\d+\s*,\s*\d+\s*\))?(\s+primary\s+key)?',
                 'INTEGER PRIMARY KEY AUTOINCREMENT', sql, flags=re.I)
    sql = re.sub(r'\(\s*max\s*\)', '', sql, flags=re.I)
    sql = re.sub(r'([(,]\s*\w+\s+)(?:timestamp|rowversion)\b', r'\1bigint', sql, flags=re.I)
    sql = re.sub(r'\b(n?varchar|n?char|n?text)\s*(\(\s*\d+\s*\))?', r'\1\2 COLLATE NOCASE', sql, flags=re.I)
    return re.sub(r'\bgetdate\s*\(\s*\)', "(datetime('now','localtime'))", sql, flags=re.I)


def row_version_triggers(sql):
    """SQL Server gives a timestamp (rowversion) column a new, larger number on every insert and
    update; here triggers do, and the column is a bigint."""
    table = re.match(r'\s*create\s+table\s+(\w+)', sql, re.I)
    out = []
    for col in re.findall(r'[(,]\s*(\w+)\s+(?:timestamp|rowversion)\b', sql, re.I):
        bump = ('begin update {t} set {c} = (select coalesce(max({c}), 0) + 1 from {t}) where rowid = new.rowid; end'
                .format(t=table.group(1), c=col))
        out.append('create trigger {t}_{c}_ins after insert on {t} {b}'.format(t=table.group(1), c=col, b=bump))
        out.append('create trigger {t}_{c}_upd after update on {t} {b}'.format(t=table.group(1), c=col, b=bump))
    return out


def as_datetime(v):
    if isinstance(v, datetime.datetime):
        return v
    text = str(v).strip().replace('T', ' ')
    for fmt in ('%Y-%m-%d %H:%M:%S.%f', '%Y-%m-%d %H:%M:%S', '%Y-%m-%d %H:%M', '%Y-%m-%d'):
        try:
            return datetime.datetime.strptime(text, fmt)
        except ValueError:
            pass
    return None


def tsql_convert(typ, value, style=None):
    if value is None:
        return None
    t = typ.lower()
    if 'char' in t:
        d = as_datetime(value) if style is not None else None
        if d is not None:
            fmt = {101: '%m/%d/%Y', 103: '%d/%m/%Y', 105: '%d-%m-%Y', 108: '%H:%M:%S', 112: '%Y%m%d',
                   114: '%H:%M:%S:%f', 120: '%Y-%m-%d %H:%M:%S', 121: '%Y-%m-%d %H:%M:%S.%f'}.get(int(style), '%Y-%m-%d %H:%M:%S')
            text = d.strftime(fmt)
        else:
            text = str(value)
        n = re.search(r'\d+', t)
        return text[:int(n.group())] if n else text[:30]
    if 'int' in t:
        return int(float(value))
    if t in ('float', 'real', 'decimal', 'numeric', 'money'):
        return float(value)
    if 'date' in t:
        d = as_datetime(value)
        return d.strftime('%Y-%m-%d %H:%M:%S.%f')[:23] if d else value
    return value


def part_of_date(fmt):
    return lambda v: int(as_datetime(v).strftime(fmt)) if v is not None and as_datetime(v) else None


class Typed:
    """A value read from a declared column, with the first word of its declared type."""
    __slots__ = ('kind', 'value')

    def __init__(self, kind, value):
        self.kind, self.value = kind, value


for _kind in ('INT', 'INTEGER', 'BIGINT', 'SMALLINT', 'TINYINT', 'BIT', 'FLOAT', 'REAL', 'DECIMAL', 'NUMERIC',
              'MONEY', 'DATETIME', 'DATE', 'SMALLDATETIME'):
    sqlite3.register_converter(_kind, lambda b, k=_kind: Typed(k, b.decode('utf-8', 'replace')))


# ---------------------------------------------------------------- catalogs

class Catalogs:
    def __init__(self, folder):
        self.folder = folder
        self.lock = threading.Lock()
        os.makedirs(folder, exist_ok=True)

    def path(self, name):
        path = os.path.join(self.folder, name.lower() + '.sqlite')
        with self.lock:
            if not os.path.exists(path):
                if os.path.exists(path + '.new'):
                    os.remove(path + '.new')
                db = sqlite3.connect(path + '.new')
                with open(SCHEMA, encoding='utf-8') as f:
                    for stmt in split_statements(re.sub(r'--[^\n]*', '', f.read())):
                        db.execute(translate_create(stmt))
                        for trigger in row_version_triggers(stmt):
                            db.execute(trigger)
                db.execute("create view sys_tables as select name collate nocase as name from sqlite_master where type = 'table'")
                db.commit()
                db.close()
                os.replace(path + '.new', path)
        return path

    def open(self, name):
        db = sqlite3.connect(self.path(name), timeout=30, isolation_level=None,
                             detect_types=sqlite3.PARSE_DECLTYPES, check_same_thread=False)
        db.create_function('getdate', 0, lambda: datetime.datetime.now().strftime('%Y-%m-%d %H:%M:%S.%f')[:23])
        db.create_function('len', 1, lambda v: None if v is None else len(str(v).rstrip(' ')))
        db.create_function('year', 1, part_of_date('%Y'))
        db.create_function('month', 1, part_of_date('%m'))
        db.create_function('day', 1, part_of_date('%d'))
        db.create_function('tsql_convert', 2, tsql_convert)
        db.create_function('tsql_convert', 3, tsql_convert)
        return db


# ---------------------------------------------------------------- TDS encoding

def b_varchar(s):
    data = s.encode('utf-16-le')
    return bytes([len(s)]) + data


def us_varchar(s):
    return struct.pack('<H', len(s)) + s.encode('utf-16-le')


def token_done(status, rowcount=0, token=0xFD, curcmd=0xC1):
    return struct.pack('<BHHQ', token, status, curcmd, rowcount)


def token_envchange(kind, new, old=''):
    body = bytes([kind]) + b_varchar(new) + b_varchar(old)
    return struct.pack('<BH', 0xE3, len(body)) + body


def token_error(number, message, line=1):
    body = struct.pack('<iBB', number, 1, 16) + us_varchar(message) + b_varchar('SQLSTANDIN') + b_varchar('') + struct.pack('<i', line)
    return struct.pack('<BH', 0xAA, len(body)) + body


COLLATION = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])


def column_kind(values, declared):
    """The TDS type a result column is sent as: from its declared type, else from its values."""
    seen = [v for v in values if v is not None]
    if declared in ('BIT',):
        return 'bit'
    if declared in ('DATETIME', 'DATE', 'SMALLDATETIME') and all(as_datetime(v) for v in seen):
        return 'datetime'
    if declared in ('FLOAT', 'REAL', 'DECIMAL', 'NUMERIC', 'MONEY') and all(is_number(v) for v in seen):
        return 'float'
    if declared in ('INT', 'INTEGER', 'SMALLINT', 'TINYINT', 'BIGINT') and all(is_int(v) for v in seen):
        return 'bigint' if declared == 'BIGINT' or any(abs(int(v)) > 2**31 - 1 for v in seen) else 'int'
    if declared is None and seen:
        if all(isinstance(v, int) for v in seen):
            return 'bigint' if any(abs(v) > 2**31 - 1 for v in seen) else 'int'
        if all(isinstance(v, (int, float)) for v in seen):
            return 'float'
        if all(isinstance(v, bytes) for v in seen):
            return 'binary'
    return 'text'


def is_number(v):
    try:
        float(v)
        return True
    except (TypeError, ValueError):
        return False


def is_int(v):
    try:
        return float(v) == int(float(v))
    except (TypeError, ValueError, OverflowError):
        return False


def type_info(kind):
    return {'int': b'\x26\x04', 'bigint': b'\x26\x08', 'bit': b'\x68\x01', 'float': b'\x6D\x08',
            'datetime': b'\x6F\x08', 'binary': b'\xA5\xFF\xFF', 'text': b'\xE7\xFF\xFF' + COLLATION}[kind]


def plp(data):
    return struct.pack('<QI', len(data), len(data)) + data + b'\0\0\0\0' if data else struct.pack('<QI', 0, 0)


def encode_value(kind, v):
    if v is None:
        return b'\xFF' * 8 if kind in ('text', 'binary') else b'\0'
    if kind == 'int':
        return b'\x04' + struct.pack('<i', int(float(v)))
    if kind == 'bigint':
        return b'\x08' + struct.pack('<q', int(float(v)))
    if kind == 'bit':
        return b'\x01' + bytes([1 if is_number(v) and float(v) else 0])
    if kind == 'float':
        return b'\x08' + struct.pack('<d', float(v))
    if kind == 'datetime':
        d = as_datetime(v)
        delta = d - datetime.datetime(1900, 1, 1)
        ticks = round((delta.seconds + delta.microseconds / 1e6) * 300)
        return b'\x08' + struct.pack('<iI', delta.days, ticks)
    if kind == 'binary':
        return plp(bytes(v))
    if isinstance(v, float) and v == int(v):
        v = int(v)
    return plp(str(v).encode('utf-16-le'))


def result_set(description, rows):
    raw = [[c.value if isinstance(c, Typed) else c for c in r] for r in rows]
    kinds = []
    for i in range(len(description)):
        declared = next((r[i].kind for r in rows if isinstance(r[i], Typed)), None)
        kinds.append(column_kind([r[i] for r in raw], declared))
    out = [struct.pack('<BH', 0x81, len(description))]
    for (name, *_), kind in zip(description, kinds):
        out.append(struct.pack('<IH', 0, 0x09) + type_info(kind) + b_varchar(name or ''))
    for r in raw:
        out.append(b'\xD1' + b''.join(encode_value(k, v) for k, v in zip(kinds, r)))
    return b''.join(out)


# ---------------------------------------------------------------- TDS decoding of client values

class Reader:
    def __init__(self, data, pos=0):
        self.data, self.pos = data, pos

    def take(self, n):
        chunk = self.data[self.pos:self.pos + n]
        self.pos += n
        return chunk

    def unpack(self, fmt):
        return struct.unpack(fmt, self.take(struct.calcsize(fmt)))[0]

    def b_varchar(self):
        return self.take(self.unpack('<B') * 2).decode('utf-16-le')

    def skip_all_headers(self):
        total = self.unpack('<I')
        self.pos += total - 4

    def plp(self):
        total = self.unpack('<Q')
        if total == 0xFFFFFFFFFFFFFFFF:
            return None
        parts = []
        while True:
            n = self.unpack('<I')
            if n == 0:
                return b''.join(parts)
            parts.append(self.take(n))

    def typed_value(self):
        t = self.unpack('<B')
        if t in (0x26, 0x68, 0x6D, 0x6E, 0x6F, 0x24):           # INTN BITN FLTN MONEYN DATETIMN GUID
            self.take(1)
            n = self.unpack('<B')
            raw = self.take(n)
            if n == 0:
                return None
            if t in (0x26, 0x68):
                return int.from_bytes(raw, 'little', signed=True)
            if t == 0x6D:
                return struct.unpack('<d' if n == 8 else '<f', raw)[0]
            if t == 0x6E:
                v = struct.unpack('<q', raw[4:] + raw[:4])[0] if n == 8 else struct.unpack('<i', raw)[0]
                return v / 10000
            if t == 0x6F:
                if n == 8:
                    days, ticks = struct.unpack('<iI', raw)
                    d = datetime.datetime(1900, 1, 1) + datetime.timedelta(days=days, seconds=ticks / 300)
                else:
                    days, mins = struct.unpack('<HH', raw)
                    d = datetime.datetime(1900, 1, 1) + datetime.timedelta(days=days, minutes=mins)
                return d.strftime('%Y-%m-%d %H:%M:%S.%f')[:23]
            return raw.hex()
        if t in (0x6A, 0x6C):                                     # DECIMALN NUMERICN
            self.take(1)
            scale = self.take(2)[1]
            n = self.unpack('<B')
            if n == 0:
                return None
            raw = self.take(n)
            v = int.from_bytes(raw[1:], 'little') / (10 ** scale)
            return v if raw[0] else -v
        if t in (0xE7, 0xA7, 0xEF, 0xAF, 0xA5, 0xAD):             # (N)VARCHAR (N)CHAR VARBINARY BINARY
            maxlen = self.unpack('<H')
            if t in (0xE7, 0xA7, 0xEF, 0xAF):
                self.take(5)
            if maxlen == 0xFFFF:
                raw = self.plp()
            else:
                n = self.unpack('<H')
                raw = None if n == 0xFFFF else self.take(n)
            if raw is None or t in (0xA5, 0xAD):
                return raw
            return raw.decode('utf-16-le') if t in (0xE7, 0xEF) else raw.decode('cp1252')
        if t in (0x63, 0x23, 0x22):                               # NTEXT TEXT IMAGE
            self.take(4)
            if t != 0x22:
                self.take(5)
            n = self.unpack('<i')
            if n < 0:
                return None
            raw = self.take(n)
            return raw.decode('utf-16-le') if t == 0x63 else raw.decode('cp1252') if t == 0x23 else raw
        if t == 0x28:                                              # DATE
            n = self.unpack('<B')
            if n == 0:
                return None
            days = int.from_bytes(self.take(3), 'little')
            return (datetime.date(1, 1, 1) + datetime.timedelta(days=days)).isoformat()
        raise ValueError('parameter type 0x%02X is not served' % t)


# ---------------------------------------------------------------- a client session

class Session:
    def __init__(self, sock, catalogs):
        self.sock, self.catalogs = sock, catalogs
        self.db, self.catalog, self.attached = None, None, set()

    def read_message(self):
        kind, parts = None, []
        while True:
            head = self.recv(8)
            if head is None:
                return None, None
            kind, status, length = head[0], head[1], struct.unpack('>H', head[2:4])[0]
            parts.append(self.recv(length - 8))
            if status & 0x01:
                return kind, b''.join(parts)

    def recv(self, n):
        buf = b''
        while len(buf) < n:
            chunk = self.sock.recv(n - len(buf))
            if not chunk:
                return None
            buf += chunk
        return buf

    def send(self, payload, kind=0x04):
        size = 4096 - 8
        chunks = [payload[i:i + size] for i in range(0, len(payload), size)] or [b'']
        for i, chunk in enumerate(chunks):
            status = 0x01 if i == len(chunks) - 1 else 0x00
            self.sock.sendall(struct.pack('>BBHHBB', kind, status, len(chunk) + 8, 0, (i + 1) % 256, 0) + chunk)

    def run(self):
        try:
            while True:
                kind, data = self.read_message()
                if kind is None:
                    return
                handler = {0x12: self.prelogin, 0x10: self.login, 0x01: self.batch, 0x03: self.rpc,
                           0x0E: self.transaction, 0x06: self.attention}.get(kind)
                if handler:
                    handler(data)
        except (ConnectionError, OSError):
            pass
        finally:
            if self.db:
                self.db.close()
            self.sock.close()

    def prelogin(self, data):
        options = [(0, bytes([15, 0, 0x07, 0xD0, 0, 0])), (1, b'\x02'), (2, b'\x00'), (3, b''), (4, b'\x00')]
        offset = len(options) * 5 + 1
        head, body = b'', b''
        for token, value in options:
            head += struct.pack('>BHH', token, offset + len(body), len(value))
            body += value
        self.send(head + b'\xFF' + body)

    def login(self, data):
        def field(at):
            off, n = struct.unpack('<HH', data[at:at + 4])
            return data[off:off + n * 2].decode('utf-16-le')
        self.use(field(68) or 'master')
        ack = struct.pack('<B', 1) + bytes([0x74, 0, 0, 4]) + b_varchar('Microsoft SQL Server') + bytes([15, 0, 7, 0xD0])
        collation = b'\x07\x05' + COLLATION + b'\x00'
        self.send(token_envchange(1, self.catalog, 'master') + token_envchange(4, '4096', '4096')
                  + struct.pack('<BH', 0xE3, len(collation)) + collation
                  + struct.pack('<BH', 0xAD, len(ack)) + ack + token_done(0))

    def use(self, catalog):
        if self.db:
            self.db.close()
        self.db, self.catalog, self.attached = self.catalogs.open(catalog), catalog, set()

    def attach(self, sql):
        for name in set(n.lower() for n in re.findall(r'\b(\w+)\.(?:dbo)?\.\w+', sql)):
            if name != self.catalog.lower() and name not in self.attached:
                self.db.execute('attach database ? as "%s"' % name, (self.catalogs.path(name),))
                self.attached.add(name)

    def execute(self, sql, params=None, in_proc=False):
        """Runs each statement of a batch; answers result sets, row counts and errors."""
        out, done = [], 0xFF if in_proc else 0xFD
        statements = split_statements(sql)
        for i, stmt in enumerate(statements):
            more = 0x01 if i < len(statements) - 1 or in_proc else 0x00
            try:
                out.append(self.statement(stmt, params, more, done))
            except (sqlite3.Error, ValueError, TypeError) as e:
                out.append(token_error(50000, str(e)) + token_done(0x02 | more, 0, done))
        return b''.join(out) or token_done(0, 0, done)

    def statement(self, stmt, params, more, done):
        use = re.match(r'\s*use\s+\[?(\w+)\]?\s*$', stmt, re.I)
        if use:
            self.use(use.group(1))
            return token_envchange(1, self.catalog) + token_done(more, 0, done)
        if re.match(r'\s*set\s+(?!@)\w+', stmt, re.I):
            return token_done(more, 0, done)
        tran = re.match(r'\s*(begin|commit|rollback)\s*(tran|transaction|work)?\s*$', stmt, re.I)
        self.attach(stmt)
        stmt = self.name_insert_columns(stmt)
        sql = 'begin' if tran and tran.group(1).lower() == 'begin' else translate(stmt)
        sql = re.sub(r'"%s"\.' % re.escape(self.catalog), 'main.', sql, flags=re.I)
        if re.match(r'\s*create\s+table', sql, re.I):
            sql = translate_create(sql)
        names = re.findall(r'@(\w+)', sql)
        bound = {n: (params or {}).get(n.lower()) for n in names}
        cur = self.db.execute(sql, bound)
        if cur.description:
            rows = cur.fetchall()
            return result_set(cur.description, rows) + token_done(0x10 | more, len(rows), done)
        count = cur.rowcount if cur.rowcount >= 0 else 0
        return token_done(0x10 | more, count, done, 0xC3)

    def name_insert_columns(self, stmt):
        """INSERT INTO t VALUES (...) skips an identity column in T-SQL: name the other columns."""
        m = re.match(r'\s*insert\s+into\s+(\w+)\s+values\s*\(', stmt, re.I)
        if not m:
            return stmt
        columns = self.db.execute('pragma table_info("%s")' % m.group(1)).fetchall()
        identity = self.db.execute("select 1 from sqlite_master where name = ? collate nocase and sql like '%autoincrement%'",
                                   (m.group(1),)).fetchone()
        if not identity:
            return stmt
        names = ', '.join(c[1] for c in columns if not c[5])
        return stmt[:m.end(1)] + ' (' + names + ')' + stmt[m.end(1):]

    def batch(self, data):
        r = Reader(data)
        r.skip_all_headers()
        self.send(self.execute(data[r.pos:].decode('utf-16-le')))

    def rpc(self, data):
        r = Reader(data)
        r.skip_all_headers()
        n = r.unpack('<H')
        proc = r.unpack('<H') if n == 0xFFFF else r.take(n * 2).decode('utf-16-le')
        r.take(2)
        values, named = [], {}
        while r.pos < len(data):
            name = r.b_varchar()
            r.take(1)
            value = r.typed_value()
            values.append(value)
            if name:
                named[name.lstrip('@').lower()] = value
        if proc not in (10, 'sp_executesql'):
            self.send(token_error(2812, 'Could not find stored procedure.') + token_done(0x02, 0, 0xFE))
            return
        body = self.execute(values[0], named, in_proc=True)
        self.send(body + b'\x79' + struct.pack('<i', 0) + token_done(0, 0, 0xFE))

    def transaction(self, data):
        r = Reader(data)
        r.skip_all_headers()
        request = r.unpack('<H')
        try:
            if request == 5:
                self.db.execute('begin')
                env = struct.pack('<BB', 8, 8) + struct.pack('<Q', 1) + b'\0'
            elif request in (7, 8):
                if self.db.in_transaction:
                    self.db.execute('commit' if request == 7 else 'rollback')
                env = struct.pack('<BB', 9 if request == 7 else 10, 0) + b'\x08' + struct.pack('<Q', 1)
            else:
                env = None
            tokens = (struct.pack('<BH', 0xE3, len(env)) + env if env else b'') + token_done(0)
        except sqlite3.Error as e:
            tokens = token_error(50000, str(e)) + token_done(0x02)
        self.send(tokens)

    def attention(self, data):
        self.send(token_done(0x20))


# ---------------------------------------------------------------- listeners

def browser(port):
    """SQL Server Browser: answers an instance lookup with this server's TCP port."""
    udp = socket.socket(socket.AF_INET, socket.SOCK_DGRAM)
    udp.bind(('127.0.0.1', 1434))
    while True:
        data, addr = udp.recvfrom(1024)
        instance = data[1:].split(b'\0')[0].decode('ascii', 'replace') if data[:1] == b'\x04' else 'MSSQLSERVER'
        text = ('ServerName;%s;InstanceName;%s;IsClustered;No;Version;15.0.2000.5;tcp;%d;;'
                % (socket.gethostname(), instance, port)).encode('ascii')
        udp.sendto(b'\x05' + struct.pack('<H', len(text)) + text, addr)


def serve(server, catalogs):
    while True:
        sock, _ = server.accept()
        threading.Thread(target=Session(sock, catalogs).run, daemon=True).start()


def main():
    ports = [int(p) for p in sys.argv[1].split(',')]
    folder = sys.argv[2] if len(sys.argv) > 2 else os.path.join(HERE, 'data')
    catalogs = Catalogs(folder)
    try:
        threading.Thread(target=browser, args=(ports[0],), daemon=True).start()
    except OSError:
        pass
    for port in ports:
        server = socket.socket()
        server.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
        server.bind(('127.0.0.1', port))
        server.listen(20)
        threading.Thread(target=serve, args=(server, catalogs), daemon=True).start()
    print('SQL Server stand-in on 127.0.0.1:%s, data in %s' % (sys.argv[1], folder), flush=True)
    threading.Event().wait()


if __name__ == '__main__':
    main()
