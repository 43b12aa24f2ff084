# Host stand-in, events area: S6F11 and S5F1 get the default <B 0> (ACKC6 / ACKC5 accepted).
# S7F5 of the message-send window comes as <L <A PPID>>: answered, like <A PPID>, with S7F6
# <L <A PPID> <A PPBODY>> of the PP the host holds. The PPID in HOST_NO_PP is a PP the host does
# not hold: S7F6 <L> (none).


@reply(7, 5)
def _s7f5_events(items):
    it = items[0] if items else None
    if it is not None and it.fmt == 0 and len(it.value) == 1:
        it = it.value[0]
    ppid = it.value if it is not None and it.fmt == 16 else ''
    if ppid == os.environ.get('HOST_NO_PP'):
        return L()
    return L(A(ppid), A(PPS.get(ppid, 'host body of ' + ppid)))
