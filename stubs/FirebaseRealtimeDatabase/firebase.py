#!/usr/bin/env python3
"""Stand-in for the Firebase Realtime Database REST API and the Google OAuth 2.0 token endpoint.

POST /token with grant_type urn:ietf:params:oauth:grant-type:jwt-bearer and a JWT assertion whose
aud is this server's token address and whose exp lies ahead issues an access token (the
signature is not checked). GET/PUT/DELETE /<path>.json?access_token=... read, store and remove
JSON values in memory for issued tokens.
Usage: firebase.py PORT   (listens on 127.0.0.1)
"""
import base64
import json
import secrets
import sys
import time
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlsplit

PORT = int(sys.argv[1])
TOKEN_URL = "http://127.0.0.1:%d/token" % PORT
TOKENS = {}
VALUES = {}


def jwt_claims(assertion):
    body = assertion.split(".")[1]
    return json.loads(base64.urlsafe_b64decode(body + "=" * (-len(body) % 4)))


class Handler(BaseHTTPRequestHandler):
    def do_POST(self):
        form = parse_qs(self.rfile.read(int(self.headers.get("Content-Length") or 0)).decode())
        if urlsplit(self.path).path != "/token":
            return self.answer(404, {"error": "not found"})
        if form.get("grant_type") != ["urn:ietf:params:oauth:grant-type:jwt-bearer"]:
            return self.answer(400, {"error": "unsupported_grant_type"})
        try:
            claims = jwt_claims(form["assertion"][0])
        except (KeyError, IndexError, ValueError):
            return self.answer(400, {"error": "invalid_grant"})
        if claims.get("aud") != TOKEN_URL or claims.get("exp", 0) < time.time():
            return self.answer(400, {"error": "invalid_grant"})
        token = secrets.token_urlsafe(24)
        TOKENS[token] = claims.get("iss")
        return self.answer(200, {"access_token": token, "expires_in": 3600, "token_type": "Bearer"})

    def do_GET(self):
        key = self.authorized_key()
        if key is not None:
            self.answer(200, VALUES.get(key))

    def do_PUT(self):
        key = self.authorized_key()
        if key is not None:
            try:
                value = json.loads(self.rfile.read(int(self.headers.get("Content-Length") or 0)))
            except ValueError:
                return self.answer(400, {"error": "Invalid data; couldn't parse JSON object."})
            VALUES[key] = value
            self.answer(200, value)

    def do_DELETE(self):
        key = self.authorized_key()
        if key is not None:
            VALUES.pop(key, None)
            self.answer(200, None)

    def authorized_key(self):
        url = urlsplit(self.path)
        if not url.path.endswith(".json"):
            self.answer(404, {"error": "not found"})
            return None
        if parse_qs(url.query).get("access_token", [None])[0] not in TOKENS:
            self.answer(401, {"error": "Permission denied"})
            return None
        return url.path[:-len(".json")].strip("/")

    def answer(self, status, value):
        data = json.dumps(value).encode()
        self.send_response(status)
        self.send_header("Content-Type", "application/json")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def log_message(self, *args):
        pass


ThreadingHTTPServer(("127.0.0.1", PORT), Handler).serve_forever()
