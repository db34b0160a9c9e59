# Stand-in for SQL Server: answers SqlClient's TDS on 127.0.0.1:1433 and runs the called procedure,
# as the scripts named on the command line define it, on an in-memory SQLite database.
import re, socketserver, sqlite3, struct, sys

db = sqlite3.connect(':memory:', check_same_thread=False)
procedures = {}
for path in sys.argv[1:]:
    for batch in re.split(r'(?m)^GO$', open(path).read()):
        procedure = re.match(r'\s*CREATE PROCEDURE (\w+).*?\bAS\b(.*)', batch, re.S)
        if procedure:
            procedures[procedure[1]] = procedure[2]
        else:
            db.executescript(batch)

COLLATION = bytes.fromhex('0904d00034')
REPLIES = {18: bytes.fromhex('00000b000601001100 01ff 0e0000000000 02'),
           16: bytes.fromhex('e3080007 05') + COLLATION + bytes.fromhex('00 ad0a00 01 74000004 00 0b000000 fd') + bytes(12)}

def ucs2(value, form='<H', unit=1):
    data = str(value).encode('utf-16le')
    return struct.pack(form, len(data) // unit) + data

class Handler(socketserver.StreamRequestHandler):
    def handle(self):
        while header := self.rfile.read(8):
            message = self.rfile.read(struct.unpack('>H', header[2:4])[0] - 8)
            reply = REPLIES.get(header[0]) or self.call(message)
            self.wfile.write(struct.pack('>BBH4x', 4, 1, len(reply) + 8) + reply)

    def call(self, message):
        at = struct.unpack_from('<I', message)[0]
        name = message[at + 2:at + 2 + 2 * message[at]].decode('utf-16le')
        at += 4 + 2 * message[at]
        values = {}
        while at < len(message):
            key = message[at + 3:at + 1 + 2 * message[at]].decode('utf-16le')
            at += 2 + 2 * message[at]
            length = struct.unpack_from('<H', message, at + 8)[0]
            values[key] = message[at + 10:at + 10 + length].decode('utf-16le')
            at += 10 + length
        result = db.execute(procedures[name], values)
        rows = result.fetchall()
        reply = struct.pack('<BH', 0x81, len(result.description)) + b''.join(
            struct.pack('<IHBH', 0, 1, 0xE7, 8000) + COLLATION + ucs2(column[0], 'B', 2) for column in result.description)
        for row in rows:
            reply += b'\xd1' + b''.join(b'\xff\xff' if value is None else ucs2(value) for value in row)
        return reply + struct.pack('<BHHQ', 0xFE, 0x10, 0, len(rows))

class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = daemon_threads = True

Server(('127.0.0.1', 1433), Handler).serve_forever()
