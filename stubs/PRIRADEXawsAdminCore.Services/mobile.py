# Stand-in for the vendor's mobile service (app setting MobileServiceUrl, e.g.
# http://127.0.0.1:<port>/api/v2): remark-group registration with a permission token, device
# registration by mobile clients, the admin device list ($filter/$top/$skip/$orderby, header
# X-Filtered-Count) and push notifications counted over the registered devices.
# Start: python3 mobile.py [--port N]
import re
import threading
import uuid
from datetime import datetime, timezone

import standin

LOCK = threading.Lock()
GROUPS = {}         # remark group id -> {"token", "customerId", "fileUri", "devices": {id: device}, "notifications": []}

EQ = re.compile(r"\((\w+) eq '((?:[^']|'')*)'\)")
SEARCH = re.compile(r"startswith\(DeviceInternalId,'((?:[^']|'')*)'\)")
SEARCHED_FIELDS = ("DeviceInternalId", "Owner", "DeviceModel", "DeviceOperatingSystem", "DeviceDescription",
                   "Domain", "RegistrationCode", "MobileClientVersion")


def matches(device, flt):
    if not flt:
        return True
    search = SEARCH.search(flt)
    for field, value in EQ.findall(flt.split("(startswith")[0]):
        if (device.get(field) or "") != value.replace("''", "'"):
            return False
    if search:
        term = search.group(1).replace("''", "'").lower()
        return any(term in (device.get(f) or "").lower() for f in SEARCHED_FIELDS)
    return True


class Mobile(standin.Handler):
    def group(self, group_id, check_token=True):
        group = GROUPS.get(group_id.lower())
        if group is None:
            self.send(404, {"error": "unknown remark group"})
            return None
        if check_token and self.headers.get("permissionToken", "").lower() != group["token"]:
            self.send(401, {"error": "invalid permission token"})
            return None
        return group

    def handle_request(self, method):
        path, query = self.route()
        with LOCK:
            if method == "POST" and path.endswith("/admin/remarkgroups"):
                body = self.json_body()
                token = str(uuid.uuid4())
                GROUPS[body["Id"].lower()] = {"token": token, "customerId": body.get("CustomerId"),
                                              "fileUri": body.get("FileUri"), "devices": {}, "notifications": []}
                return self.send(201, {"PermissionToken": token})

            m = re.search(r"/admin/remarkgroups/([^/]+)$", path)
            if m and method in ("PATCH", "DELETE"):
                group = self.group(m.group(1))
                if group is None:
                    return
                if method == "DELETE":
                    del GROUPS[m.group(1).lower()]
                else:
                    body = self.json_body() or {}
                    if "FileUri" in body:
                        group["fileUri"] = body["FileUri"]
                    if "CustomerId" in body:
                        group["customerId"] = body["CustomerId"]
                return self.send(204)

            # A mobile client registers itself with the group it found in the published file.
            m = re.search(r"/client/remarkgroups/([^/]+)/devices$", path)
            if m and method == "POST":
                group = self.group(m.group(1), check_token=False)
                if group is None:
                    return
                device = self.json_body()
                device["DeviceId"] = str(uuid.uuid4())
                device.setdefault("DeviceInternalId", device["DeviceId"][:8])
                device["VerifiedOn"] = datetime.now(timezone.utc).isoformat()
                device["LastActivity"] = device["VerifiedOn"]
                group["devices"][device["DeviceId"]] = device
                return self.send(201, {"DeviceId": device["DeviceId"]})

            m = re.search(r"/admin/remarkgroups/([^/]+)/clients(?:/([^/]+))?$", path)
            if m:
                group = self.group(m.group(1))
                if group is None:
                    return
                if method == "DELETE" and m.group(2):
                    if group["devices"].pop(m.group(2).lower(), None) is None:
                        return self.send(404, {"error": "unknown device"})
                    return self.send(204)
                if method == "GET" and not m.group(2):
                    found = [d for d in group["devices"].values() if matches(d, query.get("$filter"))]
                    if "$orderby" in query:
                        field, _, direction = query["$orderby"].partition(" ")
                        found.sort(key=lambda d: str(d.get(field) or ""), reverse=direction == "desc")
                    skip = int(query.get("$skip", 0))
                    top = int(query.get("$top", len(found)))
                    headers = {"X-Filtered-Count": str(len(found))} if query.get("$count") == "true" else {}
                    return self.send(200, found[skip:skip + top], headers=headers)

            m = re.search(r"/admin/remarkgroups/([^/]+)/notifications$", path)
            if m and method == "POST":
                group = self.group(m.group(1))
                if group is None:
                    return
                body = self.json_body() or {}
                options = body.get("RegistrationOptions") or {}
                domains = set(options.get("Domains") or [])
                codes = set(options.get("Codes") or [])
                categories = set(body.get("Categories") or [])
                reached = [d for d in group["devices"].values()
                           if (not domains and not codes or d.get("Domain") in domains or d.get("RegistrationCode") in codes)
                           and (not categories or categories & set(d.get("Categories") or []))]
                group["notifications"].append({"devices": [d["DeviceId"] for d in reached], "request": body})
                return self.send(200, {"AffectedDevices": len(reached)})

        self.send(404, {"error": "no route"})


if __name__ == "__main__":
    standin.serve(Mobile, standin.port_argument())
