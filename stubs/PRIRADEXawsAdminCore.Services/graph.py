# Stand-in for Microsoft Graph v1.0 (app setting MicrosoftGraphUrl = http://127.0.0.1:<port>/v1.0/)
# and the Microsoft identity platform token endpoint (app setting MicrosoftOnlineLoginUrl =
# http://127.0.0.1:<port>/): the client-credentials grant with a certificate-signed client
# assertion (RS256, checked against the application's registered public key), then the users,
# groups and devices lists with $filter (startsWith/eq joined by "or"), $select and $top, and
# single objects by id. Anything else in a filter is answered 400, as Graph does for an
# unsupported query.
# Start: python3 graph.py --data directory.json [--port N]   (the file is read again when it changes)
# directory.json: {"applications": [{"tenantId", "clientId", "modulus", "exponent"}]  (Base64 big-endian),
#                  "users": [{...Graph properties...}], "groups": [...], "devices": [...]}
import base64
import hashlib
import json
import os
import re
import secrets
import threading
import time
from urllib.parse import parse_qs

import standin

LOCK = threading.Lock()
DATA = {}
DATA_FILE = None
DATA_STAMP = None
TOKENS = {}   # access token -> (tenant, client id, expiry)
SHA256_PREFIX = bytes.fromhex("3031300d060960864801650304020105000420")
TERM = re.compile(r"^(?:startsWith\((\w+),'((?:[^']|'')*)'\)|(\w+) eq '((?:[^']|'')*)')$", re.IGNORECASE)


def b64url(text):
    return base64.urlsafe_b64decode(text + "=" * (-len(text) % 4))


def verify_rs256(signed, signature, modulus, exponent):
    n = int.from_bytes(base64.b64decode(modulus), "big")
    e = int.from_bytes(base64.b64decode(exponent), "big")
    size = (n.bit_length() + 7) // 8
    decoded = pow(int.from_bytes(signature, "big"), e, n).to_bytes(size, "big")
    digest = SHA256_PREFIX + hashlib.sha256(signed).digest()
    expected = b"\x00\x01" + b"\xff" * (size - len(digest) - 3) + b"\x00" + digest
    return decoded == expected


def check_assertion(tenant, form):
    if form.get("grant_type") != "client_credentials":
        return "unsupported_grant_type"
    if form.get("client_assertion_type") != "urn:ietf:params:oauth:client-assertion-type:jwt-bearer":
        return "invalid_client"
    app = next((a for a in DATA.get("applications", [])
                if a["tenantId"] == tenant and a["clientId"] == form.get("client_id")), None)
    if app is None:
        return "unauthorized_client"
    try:
        header, claims, signature = form["client_assertion"].split(".")
        head = json.loads(b64url(header))
        body = json.loads(b64url(claims))
    except (KeyError, ValueError):
        return "invalid_client"
    now = time.time()
    if head.get("alg") != "RS256" or body.get("iss") != app["clientId"] or body.get("sub") != app["clientId"] \
            or not str(body.get("aud", "")).endswith("/%s/v2.0" % tenant) \
            or not body.get("nbf", 0) - 300 <= now <= body.get("exp", 0):
        return "invalid_client"
    if not verify_rs256((header + "." + claims).encode("ascii"), b64url(signature), app["modulus"], app["exponent"]):
        return "invalid_client"
    return None


def matches(item, flt):
    if not flt:
        return True
    for term in flt.split(" or "):
        m = TERM.match(term.strip())
        if m is None:
            raise ValueError(term)
        if m.group(1):
            if str(item.get(m.group(1)) or "").lower().startswith(m.group(2).replace("''", "'").lower()):
                return True
        elif str(item.get(m.group(3)) or "").lower() == m.group(4).replace("''", "'").lower():
            return True
    return False


def select(item, fields):
    if not fields:
        return item
    return {f: item.get(f) for f in fields.split(",")}


class Graph(standin.Handler):
    def handle_request(self, method):
        global DATA, DATA_STAMP
        path, query = self.route()
        with LOCK:
            if os.path.exists(DATA_FILE) and os.path.getmtime(DATA_FILE) != DATA_STAMP:
                DATA_STAMP = os.path.getmtime(DATA_FILE)
                with open(DATA_FILE, encoding="utf-8") as f:
                    DATA = json.load(f)
            m = re.fullmatch(r"/([^/]+)/oauth2/v2\.0/token", path)
            if m and method == "POST":
                form = {k: v[-1] for k, v in parse_qs(self.body().decode("utf-8")).items()}
                error = check_assertion(m.group(1), form)
                if error:
                    return self.send(400 if error != "unauthorized_client" else 401, {"error": error})
                token = secrets.token_urlsafe(32)
                TOKENS[token] = (m.group(1), form["client_id"], time.time() + 3600)
                return self.send(200, {"token_type": "Bearer", "expires_in": 3600, "access_token": token})

            m = re.fullmatch(r"/v1\.0/(users|groups|devices)(?:/([^/]+))?", path)
            if m and method == "GET":
                auth = self.headers.get("Authorization", "")
                grant = TOKENS.get(auth[7:]) if auth.startswith("Bearer ") else None
                if grant is None or grant[2] < time.time():
                    return self.send(401, {"error": {"code": "InvalidAuthenticationToken"}})
                items = DATA.get(m.group(1), [])
                if m.group(2):
                    item = next((i for i in items if i.get("id") == m.group(2)), None)
                    if item is None:
                        return self.send(404, {"error": {"code": "Request_ResourceNotFound"}})
                    return self.send(200, select(item, query.get("$select")))
                try:
                    found = [i for i in items if matches(i, query.get("$filter"))]
                except ValueError:
                    return self.send(400, {"error": {"code": "Request_UnsupportedQuery"}})
                result = {"value": [select(i, query.get("$select")) for i in found[:int(query.get("$top", len(found)))]]}
                if query.get("$count") == "true":
                    result["@odata.count"] = len(found)
                return self.send(200, result)

        self.send(404, {"error": {"code": "BadRequest"}})


if __name__ == "__main__":
    DATA_FILE = standin.argument("--data")
    standin.serve(Graph, standin.port_argument())
