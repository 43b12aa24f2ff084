# Host stand-in, area PP: the host's answers to the equipment's S7 (process programs, formatted
# process programs) and S15 (recipes) primaries. Run by host.py in its namespace; S7F3 and S7F5
# (PPS) are answered by host.py itself.

FPPS = {}       # PPID -> the S7F23 body (Item) the equipment sent; S7F25 answers with it
RCPS = {}       # RCPSPEC -> (attribute items, RCPBODY) of an S15F13; S15F17 answers with it


def _ok():
    return L(U1(0), L())                    # <L <U1 RMACK> <L errors>>


@reply(7, 1)
def _s7f1(items):
    return B(0)                             # PPGNT: permission granted


@reply(7, 23)
def _s7f23(items):
    if items and items[0].fmt == 0 and len(items[0].value) == 4:
        FPPS[items[0].value[0].value] = items[0]
    return B(0)


@reply(7, 25)
def _s7f25(items):
    ppid = items[0].value if items and items[0].fmt == 16 else ''
    return FPPS.get(ppid) or L(A(ppid), A('host-model'), A('host-rev'),
                               L(L(A('host-ccode'), L(A('host-para'), U4(7)))))


@reply(7, 27)
def _s7f27(items):
    return None                             # S7F28: header only


@reply(7, 29)
def _s7f29(items):
    return B(0)


@reply(15, 3)
def _s15f3(items):
    return _ok()


@reply(15, 5)
def _s15f5(items):
    return _ok()


@reply(15, 7)
def _s15f7(items):
    return L(U4(100000), _ok())             # RMSPACE


@reply(15, 9)
def _s15f9(items):
    return L(U1(1), A('1.0'), _ok())        # RCPSTATE, RCPVERS


@reply(15, 13)
def _s15f13(items):
    if items and items[0].fmt == 0 and len(items[0].value) == 4:
        v = items[0].value
        RCPS[v[1].value] = (v[2].value, v[3].value)
    return _ok()


@reply(15, 17)
def _s15f17(items):
    spec = items[0].value[0].value if items and items[0].fmt == 0 and items[0].value else ''
    attrs, body = RCPS.get(spec, ([L(A('host-attr'), A('host-value'))], 'host body of ' + spec))
    return L(L(L(L(A(spec), L(*attrs)), A(body), L())), _ok())
