"""Stand-in for the vendor's web servers: serves every route of the api_*.py files beside it, over HTTPS
(port $VENDOR_HTTPS_PORT, default 443, certificate $VENDOR_CERT/$VENDOR_KEY) and HTTP ($VENDOR_HTTP_PORT,
default 80), on 127.0.0.1 only, for every host name (the *.example hosts point here through /etc/hosts)."""
import glob, importlib, os, ssl, sys, threading, traceback, urllib.parse
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

HERE = os.path.dirname(os.path.abspath(__file__))
sys.path.insert(0, HERE)
import routes

for f in sorted(glob.glob(os.path.join(HERE, "api_*.py"))):
    importlib.import_module(os.path.basename(f)[:-3])


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def handle_any(self):
        url = urllib.parse.urlsplit(self.path)
        body = self.rfile.read(int(self.headers.get("Content-Length") or 0))
        first = lambda qs: {k: v[0] for k, v in urllib.parse.parse_qs(qs, keep_blank_values=True).items()}
        form = first(body.decode("utf-8", "replace")) if "urlencoded" in (self.headers.get("Content-Type") or "") else {}
        host = (self.headers.get("Host") or "").split(":")[0]
        req = routes.Request(self.command, host, url.path, first(url.query), form, body, self.headers)
        fn = routes.find(url.path)
        try:
            status, headers, out = fn(req) if fn else (404, [], "not found")
        except Exception:
            traceback.print_exc()
            status, headers, out = 500, [], "error"
        out = out.encode("utf-8") if isinstance(out, str) else out
        self.send_response(status)
        for k, v in headers:
            self.send_header(k, v)
        if not any(k.lower() == "content-type" for k, _ in headers):
            self.send_header("Content-Type", "text/html; charset=utf-8")
        self.send_header("Content-Length", str(len(out)))
        self.end_headers()
        if self.command != "HEAD":
            self.wfile.write(out)

    do_GET = do_POST = do_HEAD = do_PUT = do_DELETE = handle_any

    def log_message(self, fmt, *args):
        print("%s %s" % (self.headers.get("Host") if self.headers else "-", fmt % args), flush=True)


def serve(port, tls):
    httpd = ThreadingHTTPServer(("127.0.0.1", port), Handler)
    if tls:
        ctx = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
        ctx.load_cert_chain(os.environ["VENDOR_CERT"], os.environ["VENDOR_KEY"])
        httpd.socket = ctx.wrap_socket(httpd.socket, server_side=True, do_handshake_on_connect=False)
    threading.Thread(target=httpd.serve_forever, daemon=True).start()


if __name__ == "__main__":
    serve(int(os.environ.get("VENDOR_HTTP_PORT", 80)), False)
    serve(int(os.environ.get("VENDOR_HTTPS_PORT", 443)), True)
    print("vendor stand-in serving; state in", routes.data_dir(), flush=True)
    threading.Event().wait()
