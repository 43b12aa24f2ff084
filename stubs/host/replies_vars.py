# Host stand-in, variables area: the host's answers to the equipment's trace data.

@reply(6, 1)
def _s6f1(items):
    """S6F1 trace data -> S6F2 ACKC6 0 (accepted)."""
    return B(0)
