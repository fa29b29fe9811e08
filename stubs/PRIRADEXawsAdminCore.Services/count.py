# Stand-in for the vendor's reading-confirmation (count) service (app setting
# ReadingConfirmationServiceUrl, or a remark group's own address): desktop and mobile clients post
# confirmations; the admin reads the count of one remark (GET count) and the impacts of several
# (POST admin/api/v3/customers/{customer}/remarks/confirmations). A customer is known by the SHA-1
# hash of its id, in Base64 or Base64Url; both spellings name the same customer.
# Start: python3 count.py [--port N]
# Client call: POST /confirmations {"customerId": <hash>, "remarkId": <guid>, "part": "remark" |
#   "warning" | "statusUpdate" | "resolve", "confirmationId": <guid of the warning/status update>,
#   "kind": "affected" | "displayed" | "read", "clientId": <any id of the confirming client>}
import base64
import re
import threading

import standin

LOCK = threading.Lock()
CONFIRMATIONS = {}   # (customer hash bytes, remark id) -> {(part, confirmationId, kind): set(clientId)}
KINDS = ("affected", "displayed", "read")


def customer_key(value):
    text = value.replace("-", "+").replace("_", "/")
    return base64.b64decode(text + "=" * (-len(text) % 4))


def impact(parts, part, confirmation_id=None):
    return {kind: len(parts.get((part, confirmation_id, kind), ())) for kind in KINDS}


class Count(standin.Handler):
    def handle_request(self, method):
        path, query = self.route()
        with LOCK:
            if method == "POST" and path.rstrip("/").endswith("/confirmations") and "/admin/" not in path:
                c = self.json_body()
                if c.get("kind") not in KINDS:
                    return self.send(400, {"error": "kind must be affected, displayed or read"})
                parts = CONFIRMATIONS.setdefault((customer_key(c["customerId"]), c["remarkId"].lower()), {})
                confirmation_id = c.get("confirmationId")
                parts.setdefault((c.get("part", "remark"), confirmation_id and confirmation_id.lower(), c["kind"]),
                                 set()).add(c.get("clientId", ""))
                return self.send(201)

            if method == "GET" and path.rstrip("/").endswith("/count"):
                parts = CONFIRMATIONS.get((customer_key(query["customerId"]), query["remarkId"].lower()), {})
                return self.send(200, str(impact(parts, "remark")["read"]))

            m = re.search(r"/admin/api/v3/customers/([^/]+)/remarks/confirmations$", path)
            if m and method == "POST":
                customer = customer_key(m.group(1))
                result = []
                for remark_id in self.json_body()["remarkIds"]:
                    parts = CONFIRMATIONS.get((customer, remark_id.lower()))
                    if parts is None:
                        continue
                    entry = {"remarkId": remark_id, "remark": impact(parts, "remark")}
                    for part, name in (("warning", "warnings"), ("statusUpdate", "statusUpdates")):
                        ids = sorted({cid for (p, cid, _) in parts if p == part})
                        entry[name] = [dict(confirmationId=cid, **impact(parts, part, cid)) for cid in ids]
                    if any(p == "resolve" for (p, _, _) in parts):
                        entry["resolve"] = impact(parts, "resolve")
                    result.append(entry)
                return self.send(200, {"confirmations": result})

        self.send(404, {"error": "no route"})


if __name__ == "__main__":
    standin.serve(Count, standin.port_argument())
