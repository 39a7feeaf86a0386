#!/usr/bin/env python3
"""Stand-in for Microsoft SQL Server, for SmartMailer's MS SQL import (ImportMsSql, DoMSSQL).

No SQL Server runs here. This small server on 127.0.0.1 speaks just enough TDS 7.x for
Mono's System.Data.SqlClient: PRELOGIN (no encryption), LOGIN7 (user and password checked
against the command line), RPC calls of sp_tables and sp_columns, and SQL batches. The data
lives in an in-memory SQLite database built at start from the SQL file given with --sql;
SQL batches run on it as written and their rows come back as a TDS result set. Errors are
answered with TDS ERROR tokens, so the client raises SqlException.

    python3 stubs/mssql/tds_server.py --port 14330 --user sa --password secret \
        --sql stubs/mssql/recipients.sql
"""
import argparse
import socketserver
import sqlite3
import struct
import sys
import threading

# Packet types
PKT_BATCH, PKT_RPC, PKT_REPLY, PKT_ATTENTION, PKT_LOGIN7, PKT_PRELOGIN = 0x01, 0x03, 0x04, 0x06, 0x10, 0x12
# Tokens
TOK_COLMETADATA, TOK_ROW, TOK_ERROR, TOK_LOGINACK, TOK_ENVCHANGE = 0x81, 0xD1, 0xAA, 0xAD, 0xE3
TOK_RETURNSTATUS, TOK_DONE, TOK_DONEPROC, TOK_DONEINPROC = 0x79, 0xFD, 0xFE, 0xFF
# DONE status bits
DONE_FINAL, DONE_MORE, DONE_ERROR, DONE_COUNT, DONE_ATTN = 0x00, 0x01, 0x02, 0x10, 0x20
# SQL_Latin1_General_CP1_CI_AS
COLLATION = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])
SERVER_NAME = "tds-stand-in"
NVARCHAR, INTN, PLP_NULL = 0xE7, 0x26, 0xFFFFFFFFFFFFFFFF


def b_varchar(s):
    data = s.encode("utf-16-le")
    return bytes([len(data) // 2]) + data


def us_varchar(s):
    data = s.encode("utf-16-le")
    return struct.pack("<H", len(data) // 2) + data


def token(tok, body):
    return bytes([tok]) + struct.pack("<H", len(body)) + body


def envchange(kind, new, old):
    return token(TOK_ENVCHANGE, bytes([kind]) + b_varchar(new) + b_varchar(old))


def done(tok, status, curcmd=0, count=0):
    return struct.pack("<BHHQ", tok, status, curcmd, count)


def error(number, message, severity=16, state=1):
    body = struct.pack("<iBB", number, state, severity) + us_varchar(message)
    return token(TOK_ERROR, body + b_varchar(SERVER_NAME) + b_varchar("") + struct.pack("<i", 1))


def result_set(names, rows):
    """COLMETADATA and ROW tokens: integer columns as INT/BIGINT, all others as NVARCHAR."""
    kinds = []
    for i in range(len(names)):
        values = [r[i] for r in rows if r[i] is not None]
        if values and all(isinstance(v, int) for v in values):
            kinds.append(8 if any(not -2**31 <= v < 2**31 for v in values) else 4)
        else:
            size = max([len(str(v).encode("utf-16-le")) for v in values] + [2])
            kinds.append("n" if size <= 8000 else "max")
    meta = struct.pack("<BH", TOK_COLMETADATA, len(names))
    for name, kind in zip(names, kinds):
        if kind in (4, 8):
            info = bytes([INTN, kind])
        else:
            info = bytes([NVARCHAR]) + struct.pack("<H", 8000 if kind == "n" else 0xFFFF) + COLLATION
        meta += struct.pack("<IH", 0, 0x0001) + info + b_varchar(name or "")
    out = [meta]
    for row in rows:
        out.append(bytes([TOK_ROW]))
        for v, kind in zip(row, kinds):
            if kind in (4, 8):
                out.append(b"\x00" if v is None else bytes([kind]) + struct.pack("<i" if kind == 4 else "<q", v))
            elif kind == "n":
                data = None if v is None else str(v).encode("utf-16-le")
                out.append(b"\xff\xff" if data is None else struct.pack("<H", len(data)) + data)
            elif v is None:
                out.append(struct.pack("<Q", PLP_NULL))
            else:
                data = str(v).encode("utf-16-le")
                chunk = struct.pack("<I", len(data)) + data if data else b""
                out.append(struct.pack("<Q", len(data)) + chunk + struct.pack("<I", 0))
    return b"".join(out)


def skip_all_headers(data):
    """Batches and RPCs of TDS 7.2 and later start with ALL_HEADERS; returns where the rest begins."""
    if len(data) >= 4:
        total = struct.unpack_from("<I", data, 0)[0]
        if 4 <= total <= len(data):
            return total
    return 0


def parse_rpc(data):
    """Returns the procedure name and its parameters as a list of (name, value)."""
    pos = skip_all_headers(data)
    length = struct.unpack_from("<H", data, pos)[0]
    pos += 2
    if length == 0xFFFF:
        name = "#%d" % struct.unpack_from("<H", data, pos)[0]
        pos += 2
    else:
        name = data[pos:pos + 2 * length].decode("utf-16-le")
        pos += 2 * length
    pos += 2  # option flags
    params = []
    while pos < len(data) and data[pos] not in (0x80, 0xFF):
        n = data[pos]
        pname = data[pos + 1:pos + 1 + 2 * n].decode("utf-16-le")
        pos += 1 + 2 * n + 1  # name, status flags
        kind = data[pos]
        pos += 1
        if kind in (0xE7, 0xEF, 0xA7, 0xAF):  # NVARCHAR, NCHAR, VARCHAR, CHAR
            maxlen = struct.unpack_from("<H", data, pos)[0]
            pos += 2 + 5  # max length, collation
            if maxlen == 0xFFFF:
                total = struct.unpack_from("<Q", data, pos)[0]
                pos += 8
                raw = None if total == PLP_NULL else b""
                while raw is not None:
                    chunk = struct.unpack_from("<I", data, pos)[0]
                    pos += 4
                    if chunk == 0:
                        break
                    raw += data[pos:pos + chunk]
                    pos += chunk
            else:
                size = struct.unpack_from("<H", data, pos)[0]
                pos += 2
                raw = None if size == 0xFFFF else data[pos:pos + size]
                pos += 0 if raw is None else size
            value = None if raw is None else raw.decode("utf-16-le" if kind in (0xE7, 0xEF) else "latin-1")
        elif kind == INTN:
            size = data[pos + 1]
            value = int.from_bytes(data[pos + 2:pos + 2 + size], "little", signed=True) if size else None
            pos += 2 + size
        else:
            raise ValueError("Parameter type 0x%02X is not supported by this stand-in." % kind)
        params.append((pname, value))
    return name, params


class Database:
    def __init__(self, script):
        self.conn = sqlite3.connect(":memory:", check_same_thread=False)
        self.conn.executescript(script)
        self.conn.commit()
        self.lock = threading.Lock()

    def query(self, sql, args=()):
        """Runs one statement; returns (column names or None, rows, row count)."""
        with self.lock:
            cur = self.conn.execute(sql, args)
            rows = cur.fetchall()
            names = [d[0] for d in cur.description] if cur.description else None
            self.conn.commit()
            return names, rows, (len(rows) if names is not None else max(cur.rowcount, 0))


def sql_error(exc):
    """Maps an SQLite error onto a SQL Server error number and message."""
    text = str(exc)
    if text.startswith("no such table: "):
        return 208, "Invalid object name '%s'." % text[len("no such table: "):]
    if text.startswith("no such column: "):
        return 207, "Invalid column name '%s'." % text[len("no such column: "):]
    return 50000, text


class Handler(socketserver.BaseRequestHandler):
    def setup(self):
        self.packet_size = 4096
        self.database = "master"

    def recv_exact(self, n):
        buf = b""
        while len(buf) < n:
            part = self.request.recv(n - len(buf))
            if not part:
                return None
            buf += part
        return buf

    def read_message(self):
        """Reads packets up to end of message; returns (type, status of first packet, payload)."""
        payload, first = b"", None
        while True:
            header = self.recv_exact(8)
            if header is None:
                return None
            kind, status, length = struct.unpack(">BBH", header[:4])
            body = self.recv_exact(length - 8) if length > 8 else b""
            if body is None:
                return None
            first = status if first is None else first
            payload += body
            if status & 0x01:
                return kind, first, payload

    def send(self, payload):
        room = self.packet_size - 8
        chunks = [payload[i:i + room] for i in range(0, len(payload), room)] or [b""]
        for i, chunk in enumerate(chunks):
            status = 0x01 if i == len(chunks) - 1 else 0x00
            header = struct.pack(">BBHHBB", PKT_REPLY, status, len(chunk) + 8, 0x0033, (i + 1) % 256, 0)
            self.request.sendall(header + chunk)

    def handle(self):
        try:
            while True:
                message = self.read_message()
                if message is None:
                    return
                kind, status, data = message
                if kind == PKT_PRELOGIN:
                    self.send(self.prelogin())
                elif kind == PKT_LOGIN7:
                    reply, ok = self.login(data)
                    self.send(reply)
                    if not ok:
                        return
                elif kind == PKT_ATTENTION:
                    self.send(done(TOK_DONE, DONE_ATTN))
                else:
                    # Reset-connection bits of a pooled connection: nothing is kept per session,
                    # so only the acknowledgement is sent.
                    reset = envchange_reset() if status & 0x18 else b""
                    self.send(reset + self.request_reply(kind, data))
        except (ConnectionError, OSError):
            return

    def prelogin(self):
        options = [(0x00, bytes([15, 0, 0x07, 0xD0, 0, 0])),  # version 15.0.2000
                   (0x01, bytes([0x02])),                     # encryption: not supported
                   (0x02, bytes([0x00])),                     # instance: ok
                   (0x04, bytes([0x00]))]                     # MARS: off
        offset = 5 * len(options) + 1
        head, body = b"", b""
        for opt, value in options:
            head += struct.pack(">BHH", opt, offset + len(body), len(value))
            body += value
        return head + b"\xff" + body

    def login(self, data):
        version, packet_size = struct.unpack_from("<II", data, 4)

        def field(at):
            ib, cch = struct.unpack_from("<HH", data, at)
            return data[ib:ib + 2 * cch]

        user = field(40).decode("utf-16-le")
        # LOGIN7 sends the password with each byte's nibbles swapped and XORed with 0xA5.
        password = bytes((((b ^ 0xA5) >> 4) | (((b ^ 0xA5) & 0x0F) << 4)) for b in field(44)).decode("utf-16-le")
        if user != self.server.user or password != self.server.password:
            return error(18456, "Login failed for user '%s'." % user, 14) + done(TOK_DONE, DONE_ERROR), False
        self.database = field(68).decode("utf-16-le") or "master"
        size = min(max(packet_size, 512), 32767) if packet_size else 4096
        ack = bytes([0x01]) + struct.pack(">I", version) + b_varchar(SERVER_NAME) + bytes([15, 0, 0x07, 0xD0])
        reply = (envchange(1, self.database, "master")
                 + token(TOK_ENVCHANGE, bytes([7, 5]) + COLLATION + bytes([0]))
                 + envchange(2, "us_english", "")
                 + token(TOK_LOGINACK, ack)
                 + envchange(4, str(size), str(self.packet_size))
                 + done(TOK_DONE, DONE_FINAL))
        self.packet_size = size
        return reply, True

    def request_reply(self, kind, data):
        db = self.server.db
        try:
            if kind == PKT_BATCH:
                text = data[skip_all_headers(data):].decode("utf-16-le")
                try:
                    names, rows, count = db.query(text)
                except sqlite3.Error as exc:
                    return error(*sql_error(exc)) + done(TOK_DONE, DONE_ERROR)
                head = result_set(names, rows) if names is not None else b""
                return head + done(TOK_DONE, DONE_COUNT, 0xC1 if names is not None else 0, count)
            if kind == PKT_RPC:
                return self.rpc(*parse_rpc(data))
            return error(50000, "Packet type 0x%02X is not supported by this stand-in." % kind) + \
                done(TOK_DONE, DONE_ERROR)
        except (ValueError, struct.error, IndexError, UnicodeDecodeError) as exc:
            return error(50000, "Malformed or unsupported request: %s" % exc) + done(TOK_DONE, DONE_ERROR)

    def rpc(self, name, params):
        proc = name.split(".")[-1].strip("[]").lower()
        values = dict((p.lower(), v) for p, v in params)
        if proc == "sp_tables":
            sql = ("SELECT ? AS TABLE_QUALIFIER, 'dbo' AS TABLE_OWNER, name AS TABLE_NAME, "
                   "CASE type WHEN 'table' THEN 'TABLE' ELSE 'VIEW' END AS TABLE_TYPE, NULL AS REMARKS "
                   "FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' "
                   "ORDER BY TABLE_TYPE, name")
            args = (self.database,)
        elif proc == "sp_columns":
            table = values.get("@table_name", params[0][1] if params else None)
            if table is None:
                return error(201, "Procedure or function 'sp_columns' expects parameter '@table_name', "
                                  "which was not supplied.") + done(TOK_DONEPROC, DONE_ERROR, 0xE0)
            sql = ("SELECT ? AS TABLE_QUALIFIER, 'dbo' AS TABLE_OWNER, ? AS TABLE_NAME, name AS COLUMN_NAME, "
                   "type AS TYPE_NAME, 1 - \"notnull\" AS NULLABLE, dflt_value AS COLUMN_DEF, "
                   "cid + 1 AS ORDINAL_POSITION, CASE \"notnull\" WHEN 0 THEN 'YES' ELSE 'NO' END AS IS_NULLABLE "
                   "FROM pragma_table_info(?) ORDER BY cid")
            args = (self.database, table, table)
        else:
            return error(2812, "Could not find stored procedure '%s'." % name) + \
                done(TOK_DONEPROC, DONE_ERROR, 0xE0)
        try:
            names, rows, count = self.server.db.query(sql, args)
        except sqlite3.Error as exc:
            return error(*sql_error(exc)) + done(TOK_DONEPROC, DONE_ERROR, 0xE0)
        return (result_set(names, rows) + done(TOK_DONEINPROC, DONE_MORE | DONE_COUNT, 0xC1, count)
                + struct.pack("<Bi", TOK_RETURNSTATUS, 0) + done(TOK_DONEPROC, DONE_FINAL, 0xE0))


def envchange_reset():
    return token(TOK_ENVCHANGE, bytes([18, 0, 0]))


class Server(socketserver.ThreadingTCPServer):
    daemon_threads = True
    allow_reuse_address = True


def main():
    parser = argparse.ArgumentParser(description="Small TDS (MS SQL) stand-in backed by SQLite.")
    parser.add_argument("--port", type=int, default=14330)
    parser.add_argument("--sql", required=True, help="SQL file that builds the SQLite database")
    parser.add_argument("--user", default="sa")
    parser.add_argument("--password", default="secret")
    args = parser.parse_args()
    with open(args.sql, encoding="utf-8") as f:
        script = f.read()
    server = Server(("127.0.0.1", args.port), Handler)
    server.db = Database(script)
    server.user, server.password = args.user, args.password
    print("TDS stand-in listening on 127.0.0.1:%d" % server.server_address[1], flush=True)
    try:
        server.serve_forever()
    except KeyboardInterrupt:
        pass
    finally:
        server.server_close()


if __name__ == "__main__":
    sys.exit(main())
