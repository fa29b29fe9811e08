# Shared start-up of the HTTP stand-ins in this folder (not a stand-in itself): binds 127.0.0.1 on
# the port given (0 = a free one), prints "listening on <port>" and serves until killed.
import json
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, parse_qs


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def log_message(self, format, *args):
        sys.stderr.write("%s %s\n" % (self.command, self.path))

    def body(self):
        length = int(self.headers.get("Content-Length") or 0)
        return self.rfile.read(length) if length else b""

    def json_body(self):
        data = self.body()
        return json.loads(data.decode("utf-8")) if data else None

    def route(self):
        parts = urlsplit(self.path)
        return parts.path, {k: v[-1] for k, v in parse_qs(parts.query).items()}

    def send(self, status, payload=None, content_type="application/json", headers=None):
        if payload is None:
            data = b""
        elif isinstance(payload, bytes):
            data = payload
        elif isinstance(payload, str):
            data = payload.encode("utf-8")
        else:
            data = json.dumps(payload).encode("utf-8")
        self.send_response(status)
        if data:
            self.send_header("Content-Type", content_type + "; charset=utf-8")
        for name, value in (headers or {}).items():
            self.send_header(name, value)
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def do_GET(self):
        self.handle_request("GET")

    def do_POST(self):
        self.handle_request("POST")

    def do_PUT(self):
        self.handle_request("PUT")

    def do_PATCH(self):
        self.handle_request("PATCH")

    def do_DELETE(self):
        self.handle_request("DELETE")

    def handle_request(self, method):
        self.send(404, {"error": "no route"})


def serve(handler, port=0, wrap_socket=None):
    server = ThreadingHTTPServer(("127.0.0.1", port), handler)
    if wrap_socket:
        server.socket = wrap_socket(server.socket)
    print("listening on %d" % server.server_address[1], flush=True)
    server.serve_forever()


def port_argument():
    return int(sys.argv[sys.argv.index("--port") + 1]) if "--port" in sys.argv else 0


def argument(name, default=None):
    return sys.argv[sys.argv.index(name) + 1] if name in sys.argv else default
