#!/usr/bin/env python3
"""Stand-in for the host computer: an HSMS active client for the equipment simulator.

Not a real host. It connects to the engine at 127.0.0.1 on the port of cnf/comm.def, selects,
answers every primary with W-bit with its secondary (a plain body, or the data it holds, e.g. a
PP for S7F5), sends the host primaries it is given and prints every message both ways as
SML-like text:

    python3 stubs/host/host.py [--cnf cnf/comm.def] [--port N] [--wait SEC] [MSG ...]

MSG is SML-like text, e.g. 'S1F15 W' or 'S2F41 W <L <A "START"> <L>>'; 'sleep N' pauses. Without
MSG arguments, lines are read from stdin. --wait keeps answering for SEC seconds after the last
message (default: until stdin ends, or 3 s after the last command-line message).
"""
import argparse, os, re, select, socket, struct, sys, threading, time

# ---------------------------------------------------------------- SECS-II items
FMT = {'L': 0, 'B': 8, 'BOOLEAN': 9, 'A': 16, 'I8': 24, 'I1': 25, 'I2': 26, 'I4': 28,
       'F8': 32, 'F4': 36, 'U8': 40, 'U1': 41, 'U2': 42, 'U4': 44}
NAME = {v: k for k, v in FMT.items()}
PACK = {8: 'B', 9: 'B', 24: 'q', 25: 'b', 26: 'h', 28: 'i', 32: 'd', 36: 'f', 40: 'Q', 41: 'B', 42: 'H', 44: 'I'}


class Item:
    """fmt with a list of values (numbers), a text (A) or a list of items (L)."""
    def __init__(self, fmt, value):
        self.fmt, self.value = fmt, value

    def __repr__(self):
        return sml(self)


def L(*items): return Item(0, list(items))
def A(text): return Item(16, text)
def B(*v): return Item(8, list(v))
def U4(*v): return Item(44, list(v))
def U1(*v): return Item(41, list(v))
def I4(*v): return Item(28, list(v))
def BOOL(*v): return Item(9, list(v))


def encode(item):
    if item is None:
        return b''
    if item.fmt == 0:
        data, n = b''.join(encode(i) for i in item.value), len(item.value)
    elif item.fmt == 16:
        data = item.value.encode('utf-8')
        n = len(data)
    else:
        data = b''.join(struct.pack('>' + PACK[item.fmt], v) for v in item.value)
        n = len(data)
    nb = 1 if n <= 0xFF else 2 if n <= 0xFFFF else 3
    head = bytes([(item.fmt << 2) | nb]) + n.to_bytes(nb, 'big')
    return head + (data if item.fmt != 0 else data)


def decode(body):
    """The items of a body, and whether it was well formed."""
    pos = 0

    def one():
        nonlocal pos
        h = body[pos]
        nb, fmt = h & 3, h >> 2
        n = int.from_bytes(body[pos + 1:pos + 1 + nb], 'big')
        pos += 1 + nb
        if fmt == 0:
            return Item(0, [one() for _ in range(n)])
        data = body[pos:pos + n]
        if len(data) < n:
            raise ValueError('cut short')
        pos += n
        if fmt == 16:
            return Item(16, data.decode('utf-8', 'replace'))
        size = struct.calcsize(PACK[fmt])
        return Item(fmt, [struct.unpack('>' + PACK[fmt], data[i:i + size])[0] for i in range(0, n, size)])
    items = []
    try:
        while pos < len(body):
            items.append(one())
    except (ValueError, IndexError, KeyError):
        return items, False
    return items, True


def sml(item):
    if item.fmt == 0:
        return '<L' + ''.join(' ' + sml(i) for i in item.value) + '>'
    if item.fmt == 16:
        return '<A "%s">' % item.value
    return '<%s%s>' % (NAME[item.fmt], ''.join(' %s' % (round(v, 6) if isinstance(v, float) else v) for v in item.value))


def parse_sml(text):
    """'S2F41 W <L <A "X"> <U4 1 2>>' -> (2, 41, True, Item or None)."""
    m = re.match(r'\s*S(\d+)F(\d+)\s*(W?)\s*(.*?)\s*\.?\s*$', text, re.S)
    if not m:
        raise ValueError('not a message: ' + text)
    toks = re.findall(r'"[^"]*"|<|>|[^\s<>"]+', m.group(4))
    pos = 0

    def item():
        nonlocal pos
        if toks[pos] != '<':
            raise ValueError('expected <')
        name = toks[pos + 1].upper()
        name = re.sub(r'\[\d+\]$', '', name)
        pos += 2
        fmt = FMT[name]
        vals = []
        while toks[pos] != '>':
            if fmt == 0:
                vals.append(item())
                continue
            t = toks[pos]
            pos += 1
            if fmt == 16:
                vals.append(t[1:-1] if t.startswith('"') else t)
            elif fmt in (32, 36):
                vals.append(float(t))
            elif fmt == 9:
                vals.append(1 if t.upper() in ('T', 'TRUE', '1') else 0)
            else:
                vals.append(int(t, 0))
        pos += 1
        return Item(fmt, ''.join(vals) if fmt == 16 else vals)
    body = item() if toks else None
    return int(m.group(1)), int(m.group(2)), m.group(3) == 'W', body


# ---------------------------------------------------------------- what the host holds and answers
PPS = {}        # PPID -> PPBODY, from S7F3 sent to the host; S7F5 answers with it
REPLIES = {}    # (s, f) -> function(items) -> reply Item (or None for a header-only reply)


def reply(s, f):
    def deco(fn):
        REPLIES[(s, f)] = fn
        return fn
    return deco


@reply(1, 13)
def _s1f13(items):
    return L(B(0), L())


@reply(1, 1)
def _s1f1(items):
    return L()


@reply(7, 3)
def _s7f3(items):
    if items and items[0].fmt == 0 and len(items[0].value) == 2:
        PPS[items[0].value[0].value] = items[0].value[1].value
    return B(0)


@reply(7, 5)
def _s7f5(items):
    ppid = items[0].value if items and items[0].fmt == 16 else ''
    return L(A(ppid), A(PPS.get(ppid, 'host body of ' + ppid)))


# the replies of each area: replies_*.py beside this file, run in this module's namespace
for _f in sorted(os.listdir(os.path.dirname(os.path.abspath(__file__)))):
    if _f.startswith('replies_') and _f.endswith('.py'):
        exec(open(os.path.join(os.path.dirname(os.path.abspath(__file__)), _f)).read())


def default_reply(s, f, items):
    fn = REPLIES.get((s, f))
    return fn(items) if fn else B(0)


# ---------------------------------------------------------------- HSMS
class Host:
    def __init__(self, port, device=0):
        self.sock = socket.create_connection(('127.0.0.1', port), timeout=10)
        self.sock.setsockopt(socket.IPPROTO_TCP, socket.TCP_NODELAY, 1)
        self.device = device
        self.sysb = 0x1000
        self.lock = threading.Lock()
        self.waits = {}
        self.closed = False

    def write(self, session, b2, b3, stype, sysb, body=b''):
        head = struct.pack('>HBBBBI', session, b2, b3, 0, stype, sysb)
        with self.lock:
            self.sock.sendall(struct.pack('>I', 10 + len(body)) + head + body)

    def read(self):
        def full(n):
            d = b''
            while len(d) < n:
                k = self.sock.recv(n - len(d))
                if not k:
                    raise ConnectionError('closed')
                d += k
            return d
        n = struct.unpack('>I', full(4))[0]
        m = full(n)
        return struct.unpack('>HBBBBI', m[:10]), m[10:]

    def select(self):
        self.sysb += 1
        self.write(0xFFFF, 0, 0, 1, self.sysb)
        (sess, b2, b3, pt, st, sysb), _ = self.read()
        print('select.rsp status %d' % b3, flush=True)
        return b3 == 0

    def show(self, d, s, f, w, body):
        items, ok = decode(body)
        text = ' '.join(sml(i) for i in items) + ('' if ok else ' <?bad body?>')
        print('%s S%dF%d%s %s' % (d, s, f, ' W' if w else '', text), flush=True)
        return items

    def send(self, s, f, w, item):
        body = encode(item)
        self.sysb += 1
        sysb = self.sysb
        ev = threading.Event()
        self.waits[sysb] = ev
        self.show('send', s, f, w, body)
        self.write(self.device, (0x80 if w else 0) | s, f, 0, sysb, body)
        if w and not ev.wait(60):
            print('T3 timeout S%dF%d' % (s, f), flush=True)
        self.waits.pop(sysb, None)

    def loop(self):
        try:
            while True:
                (sess, b2, b3, pt, st, sysb), body = self.read()
                if st == 5:
                    self.write(0xFFFF, 0, 0, 6, sysb)
                    continue
                if st == 9:
                    print('separate.req', flush=True)
                    break
                if st != 0:
                    continue
                s, f, w = b2 & 0x7F, b3, b2 >> 7
                items = self.show('recv', s, f, w, body)
                if f % 2 == 1 and w:
                    r = default_reply(s, f, items)
                    rb = encode(r)
                    self.show('send', s, f + 1, 0, rb)
                    self.write(self.device, s, f + 1, 0, sysb, rb)
                elif f % 2 == 0 and sysb in self.waits:
                    self.waits[sysb].set()
        except (ConnectionError, OSError):
            pass
        self.closed = True
        for ev in list(self.waits.values()):
            ev.set()
        print('disconnected', flush=True)


def comm_port(path):
    with open(path) as fp:
        for line in fp:
            m = re.match(r'\s*PORT\s*=\s*(\d+)', line)
            if m:
                return int(m.group(1))
    raise SystemExit('no PORT in ' + path)


def main():
    here = os.path.dirname(os.path.abspath(__file__))
    ap = argparse.ArgumentParser(description=__doc__.split('\n')[0])
    ap.add_argument('--cnf', default=os.path.join(here, '..', '..', 'cnf', 'comm.def'))
    ap.add_argument('--port', type=int)
    ap.add_argument('--wait', type=float)
    ap.add_argument('msgs', nargs='*')
    a = ap.parse_args()
    port = a.port or comm_port(a.cnf)
    for _ in range(100):
        try:
            h = Host(port)
            break
        except OSError:
            time.sleep(0.2)
    else:
        raise SystemExit('cannot connect to 127.0.0.1:%d' % port)
    h.sock.settimeout(None)
    if not h.select():
        raise SystemExit('not selected')
    threading.Thread(target=h.loop, daemon=True).start()
    lines = a.msgs if a.msgs else sys.stdin
    for line in lines:
        line = line.strip()
        if not line or line.startswith('#'):
            continue
        if line.startswith('sleep'):
            time.sleep(float(line.split()[1]))
            continue
        try:
            s, f, w, item = parse_sml(line)
        except (ValueError, KeyError, IndexError) as e:
            print('?? %s' % e, flush=True)
            continue
        h.send(s, f, w, item)
    wait = a.wait if a.wait is not None else (3 if a.msgs else 0)
    end = time.time() + wait
    while time.time() < end and not h.closed:
        time.sleep(0.1)


if __name__ == '__main__':
    main()
