#!/usr/bin/env python3
"""Stand-in for a SQL Server: a small TDS 7.4 server for the tests and tries on this machine.

It answers PRELOGIN (no encryption) and LOGIN7 (any user and password), keeps one SQLite database
per Initial Catalog in the data folder, and runs each SQL batch on SQLite after rewriting what
T-SQL spells differently: SELECT TOP n, N'...' literals, @@IDENTITY and IDENTITY columns. Result
sets, row counts and errors go back as TDS tokens; every answer comes from SQLite.

    python3 sqlserver.py --data DIR [--port 1433]
"""
import argparse
import os
import re
import socketserver
import sqlite3
import struct

COLLATION = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])  # Latin1_General_CI_AS
PACKET_SIZE = 4096


def b_varchar(text):
    data = text.encode('utf-16-le')
    return bytes([len(text)]) + data


def us_varchar(text):
    return struct.pack('<H', len(text)) + text.encode('utf-16-le')


def done(status, count=0, token=0xFD):
    return struct.pack('<BHHQ', token, status, 0, count)


def error_token(number, message):
    body = struct.pack('<iBB', number, 1, 16) + us_varchar(message) + b_varchar('sqlserver') + b_varchar('') + struct.pack('<i', 1)
    return struct.pack('<BH', 0xAA, len(body)) + body


def env_change(kind, new, old):
    body = bytes([kind]) + new + old
    return struct.pack('<BH', 0xE3, len(body)) + body


def split_statements(sql):
    """Splits a batch on semicolons outside quotes."""
    parts, current, quote = [], [], None
    for ch in sql:
        if quote:
            if ch == quote:
                quote = None
        elif ch in "'\"[":
            quote = ']' if ch == '[' else ch
        elif ch == ';':
            parts.append(''.join(current))
            current = []
            continue
        current.append(ch)
    parts.append(''.join(current))
    return [p for p in parts if p.strip()]


def rewrite(sql):
    """T-SQL to SQLite, leaving string literals alone."""
    pieces, code, i, n = [], '', 0, len(sql)
    while i < n:
        if sql[i] != "'":
            code += sql[i]
            i += 1
            continue
        j = i + 1
        while j < n and not (sql[j] == "'" and sql[j + 1:j + 2] != "'"):
            j += 2 if sql[j] == "'" else 1
        # N'...' is a Unicode literal in T-SQL: drop the N.
        if re.search(r'(^|[^\w])[Nn]$', code):
            code = code[:-1]
        pieces.append(_rewrite_code(code) + sql[i:j + 1])
        code, i = '', j + 1
    text = ''.join(pieces) + _rewrite_code(code)
    top = re.match(r'(?is)^(\s*SELECT\s+)TOP\s*\(?\s*(\d+)\s*\)?\s+(.*)$', text)
    if top:
        text = '%s%s LIMIT %s' % (top.group(1), top.group(3).rstrip(), top.group(2))
    return text


def _rewrite_code(code):
    code = re.sub(r'(?i)@@IDENTITY|SCOPE_IDENTITY\s*\(\s*\)', 'NULLIF(last_insert_rowid(), 0)', code)
    code = re.sub(r'(?i)\b(BIG|SMALL|TINY)?INT(EGER)?\s+IDENTITY\s*(\(\s*\d+\s*,\s*\d+\s*\))?(\s+NOT\s+NULL)?(\s+PRIMARY\s+KEY)?',
                  'INTEGER PRIMARY KEY AUTOINCREMENT', code)
    code = re.sub(r'(?i)\bGETDATE\s*\(\s*\)', "datetime('now', 'localtime')", code)
    return code


def result_set(cursor):
    rows = cursor.fetchall()
    columns = [d[0] or '' for d in cursor.description]
    kinds = []
    for c in range(len(columns)):
        values = [r[c] for r in rows if r[c] is not None]
        if values and all(isinstance(v, int) for v in values):
            kinds.append('int')
        elif values and all(isinstance(v, (int, float)) for v in values):
            kinds.append('float')
        else:
            kinds.append('text')
    out = bytearray(struct.pack('<BH', 0x81, len(columns)))
    for name, kind in zip(columns, kinds):
        out += struct.pack('<IH', 0, 0x0001)  # user type, flags: nullable
        if kind == 'int':
            out += bytes([0x26, 8])
        elif kind == 'float':
            out += bytes([0x6D, 8])
        else:
            out += bytes([0xE7]) + struct.pack('<H', 8000) + COLLATION
        out += b_varchar(name)
    for row in rows:
        out.append(0xD1)
        for value, kind in zip(row, kinds):
            if value is None:
                out += b'\x00' if kind != 'text' else b'\xff\xff'
            elif kind == 'int':
                out += b'\x08' + struct.pack('<q', value)
            elif kind == 'float':
                out += b'\x08' + struct.pack('<d', float(value))
            else:
                data = (value.hex() if isinstance(value, bytes) else str(value)).encode('utf-16-le')[:8000]
                out += struct.pack('<H', len(data)) + data
    return bytes(out), len(rows)


class Session(socketserver.BaseRequestHandler):

    def read_message(self):
        payload, kind = b'', None
        while True:
            header = self.recv_exact(8)
            if header is None:
                return None, None
            kind, status, length = header[0], header[1], struct.unpack('>H', header[2:4])[0]
            body = self.recv_exact(length - 8)
            if body is None:
                return None, None
            payload += body
            if status & 0x01:
                return kind, payload

    def recv_exact(self, count):
        data = b''
        while len(data) < count:
            chunk = self.request.recv(count - len(data))
            if not chunk:
                return None
            data += chunk
        return data

    def send_message(self, kind, payload):
        chunk = PACKET_SIZE - 8
        parts = [payload[i:i + chunk] for i in range(0, len(payload), chunk)] or [b'']
        for number, part in enumerate(parts, 1):
            status = 0x01 if number == len(parts) else 0x00
            header = struct.pack('>BBHHBB', kind, status, len(part) + 8, 0, number % 256, 0)
            self.request.sendall(header + part)

    def handle(self):
        self.db = None
        while True:
            kind, payload = self.read_message()
            if kind is None:
                break
            if kind == 0x12:
                self.prelogin()
            elif kind == 0x10:
                self.login(payload)
            elif kind == 0x01:
                self.batch(payload)
            elif kind == 0x06:
                self.send_message(0x04, done(0x0020))
            else:
                self.send_message(0x04, error_token(50000, 'Request type %d is not supported here.' % kind) + done(0x0002))
        if self.db is not None:
            self.db.close()

    def prelogin(self):
        options = [(0x00, bytes([14, 0, 0x03, 0xE8, 0, 0])), (0x01, b'\x02'), (0x02, b'\x00'),
                   (0x03, b'\x00\x00\x00\x00'), (0x04, b'\x00')]
        offset = len(options) * 5 + 1
        head, data = b'', b''
        for token, value in options:
            head += struct.pack('>BHH', token, offset + len(data), len(value))
            data += value
        self.send_message(0x04, head + b'\xff' + data)

    def login(self, payload):
        def field(position):
            start, length = struct.unpack('<HH', payload[position:position + 4])
            return payload[start:start + length * 2].decode('utf-16-le')
        database = field(68) or 'master'
        name = re.sub(r'[^\w.-]', '_', database)
        self.db = sqlite3.connect(os.path.join(self.server.data, name + '.db'), isolation_level=None, timeout=30)
        ack_body = b'\x01' + bytes([0x74, 0x00, 0x00, 0x04]) + b_varchar('Microsoft SQL Server') + bytes([14, 0, 0x03, 0xE8])
        tokens = (env_change(1, b_varchar(database), b_varchar('master'))
                  + env_change(7, bytes([5]) + COLLATION, b'\x00')
                  + struct.pack('<BH', 0xAD, len(ack_body)) + ack_body
                  + env_change(4, b_varchar(str(PACKET_SIZE)), b_varchar(str(PACKET_SIZE)))
                  + done(0))
        self.send_message(0x04, tokens)

    def batch(self, payload):
        headers = struct.unpack('<I', payload[:4])[0] if len(payload) >= 4 else 0
        sql = payload[headers:].decode('utf-16-le')
        out = b''
        statements = split_statements(sql)
        for index, statement in enumerate(statements):
            more = 0x0001 if index < len(statements) - 1 else 0
            try:
                cursor = self.db.execute(rewrite(statement))
                if cursor.description is not None:
                    tokens, count = result_set(cursor)
                    out += tokens + done(0x0010 | more, count, 0xFF if more else 0xFD)
                elif cursor.rowcount >= 0:
                    out += done(0x0010 | more, cursor.rowcount, 0xFF if more else 0xFD)
                else:
                    out += done(more, 0, 0xFF if more else 0xFD)
            except sqlite3.Error as error:
                out += error_token(50000, str(error)) + done(0x0000)
                break
        self.send_message(0x04, out or done(0))


class Server(socketserver.ThreadingMixIn, socketserver.TCPServer):
    allow_reuse_address = True
    daemon_threads = True


def main():
    parser = argparse.ArgumentParser(description='SQL Server stand-in over SQLite')
    parser.add_argument('--data', required=True, help='folder of the SQLite databases, one per catalog')
    parser.add_argument('--port', type=int, default=1433)
    args = parser.parse_args()
    os.makedirs(args.data, exist_ok=True)
    server = Server(('127.0.0.1', args.port), Session)
    server.data = args.data
    print('listening on 127.0.0.1:%d, data in %s' % (args.port, args.data), flush=True)
    server.serve_forever()


if __name__ == '__main__':
    main()
