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


# The programs send the PC's MAC address as the indexes of its characters in this key, with fillers from
# "VOMIN" between them (GetMac4000); every call encodes it anew, so the server identifies a PC by the decoded MAC.
MAC_KEY = ("MIIBIjANBgkqhkiG9w0BAQEFAAOCAQ8AMIIBCgKCAQEAxj2FRPDglsBqqwJ+y/s13f+V5axqXuB6q2n1sEdYVOMMEKAYVfMYYWWPZ7VdCEuN"
           "rUYCJPihF65QdtxKqexRtPIp+GXMQBG/diSWUsBW4yDuVT1uv5w1t67LIFe+jFKBngpwsvr9QEl44SNyQfZ6+z8BcowOk/J7k1dofh3jhN8Z"
           "9DlFXclJdjqkyJzMPUKy+uoMbZFVLvOmluUyhOHO1ijUIbPyXbefBPLK7uqBh7IcYGtK8PY9rG2Jy+BGHxSoidmVv+I9gqCTBcFsvLoxSso6"
           "0DK2Is8l52U6RtwUW7KoiBA4mIV+4Q89vS3LDwSijiCzxjgYXJXhGKe9NRYjoQIDAQAB")


def mac_of(code):
    chars = [MAC_KEY[int(n)] for n in code.split("-") if n.isdigit() and int(n) < len(MAC_KEY)]
    return "".join(c for c in chars if c not in "VOMIN") or code


class Request:
    def __init__(self, method, host, path, query, form, body, headers):
        self.method, self.host, self.path, self.query = method, host, path, query
        self.form, self.body, self.headers = form, body, headers
        if "mac_address" in form:
            form["mac_address"] = mac_of(form["mac_address"])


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
