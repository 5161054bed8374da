"""Stand-in for the vendor's web servers: the routing table and shared state that every api_*.py uses.
Layout: see the README (stubs/server)."""
import json, os, threading

ROUTES = {}
_lock = threading.Lock()
_state = None


def route(*paths):
    def deco(fn):
        for p in paths:
            ROUTES[p] = fn
        return fn
    return deco


class Request:
    def __init__(self, method, host, path, query, form, body, headers):
        self.method, self.host, self.path, self.query = method, host, path, query
        self.form, self.body, self.headers = form, body, headers


def hdr(text):
    return text.encode("utf-8").decode("latin-1")


def data_dir():
    d = os.environ.get("VENDOR_STATE_DIR") or os.path.join(os.getcwd(), "vendor-state")
    os.makedirs(d, exist_ok=True)
    return d


def state():
    global _state
    with _lock:
        if _state is None:
            f = os.path.join(data_dir(), "state.json")
            _state = json.load(open(f)) if os.path.exists(f) else {}
        return _state


def save():
    with _lock:
        f = os.path.join(data_dir(), "state.json")
        with open(f + ".tmp", "w") as out:
            json.dump(_state, out, indent=1, ensure_ascii=False)
        os.replace(f + ".tmp", f)


def find(path):
    """The handler for a path: an exact route, else the longest "/prefix/*" route above it."""
    if path in ROUTES:
        return ROUTES[path]
    best = None
    for p in ROUTES:
        if p.endswith("/*") and path.startswith(p[:-1]) and (best is None or len(p) > len(best)):
            best = p
    return ROUTES.get(best)
