# The host stand-in's answers for terminal messages (run by host.py in its namespace).


@reply(10, 1)
def _s10f1(items):
    """S10F2 ACKC10: 0 (accepted for display) for L,2 {<B TID> <A TEXT>}, else 1."""
    ok = (len(items) == 1 and items[0].fmt == 0 and len(items[0].value) == 2
          and items[0].value[0].fmt == 8 and items[0].value[1].fmt == 16)
    return B(0 if ok else 1)
