# Stand-in for the vendor's mobile service (app setting MobileServiceUrl, e.g.
# http://127.0.0.1:<port>/api/v2): remark-group registration with a permission token, device
# registration by mobile clients, the admin device list ($filter/$top/$skip/$orderby, header
# X-Filtered-Count), push notifications counted over the registered devices, the categorization
# (category groups and categories), domain registrations with their verification by a token that
# is mailed to the verification user (kept as <store>/<user>@<domain>.json with --store DIR), and
# registration codes.
# Start: python3 mobile.py [--port N] [--store DIR]
import json
import os
import random
import re
import string
import threading
import uuid
from datetime import datetime, timezone

import standin

LOCK = threading.Lock()
GROUPS = {}         # remark group id -> {"token", "customerId", "fileUri", "devices": {id: device}, "notifications": [],
#                     "entities": {id: category or category group}, "domains": [registration], "codes": {id: code}}
STORE = None
TOKEN_LIFETIME_SECONDS = 24 * 3600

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
                                              "fileUri": body.get("FileUri"), "devices": {}, "notifications": [],
                                              "entities": {}, "domains": [], "codes": {}}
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

            m = re.search(r"/admin/remarkgroups/([^/]+)/(categorization|categorygroups|categories|domains|codes)(?:/([^/]+))?(/confirmation)?$", path)
            if m:
                group = self.group(m.group(1))
                if group is None:
                    return
                if m.group(2) in ("categorization", "categorygroups", "categories"):
                    return self.categorization(method, group, m.group(2), m.group(3))
                if m.group(2) == "domains":
                    return self.domains(method, group, m.group(3), m.group(4))
                return self.codes(method, group, m.group(3))

        self.send(404, {"error": "no route"})

    def error(self, status, message):
        # The admin program reads Message as a member name of its MobileServiceException.ExMsg.
        self.send(status, {"Message": message})

    def categorization(self, method, group, kind, entity_id):
        entities = group["entities"]
        now = datetime.now(timezone.utc).isoformat()
        if kind == "categorization" and method == "GET":
            def children(parent):
                return {"Categories": [tree(e) for e in entities.values() if e["GroupId"] == parent and not e["IsGroup"]],
                        "CategoryGroups": [tree(e) for e in entities.values() if e["GroupId"] == parent and e["IsGroup"]]}

            def tree(entity):
                node = {k: v for k, v in entity.items() if k not in ("GroupId", "IsGroup")}
                if entity["IsGroup"]:
                    node.update(children(entity["Id"]))
                return node
            return self.send(200, children(None))
        is_group = kind == "categorygroups"
        if method == "POST" and entity_id is None:
            body = self.json_body()
            if body["Id"] in entities:
                return self.send(409, {"error": "existing id"})
            parent = body.get("GroupId")
            if parent is not None and not entities.get(parent, {}).get("IsGroup"):
                return self.send(404, {"error": "unknown parent group"})
            entity = {"Id": body["Id"], "GroupId": parent, "IsGroup": is_group, "CreatedOn": now, "UpdatedOn": None,
                      "Localizations": body.get("Localizations") or [], "Notice": body.get("Notice") or ""}
            if not is_group:
                entity.update({"Preselected": bool(body.get("Preselected")), "Hidden": bool(body.get("Hidden"))})
            entities[entity["Id"]] = entity
            return self.send(201)
        entity = entities.get(entity_id)
        if entity is None or entity["IsGroup"] != is_group:
            return self.send(404, {"error": "unknown category or group"})
        if method == "DELETE":
            doomed = {entity_id}
            while True:
                more = {e["Id"] for e in entities.values() if e["GroupId"] in doomed} - doomed
                if not more:
                    break
                doomed |= more
            for doomed_id in doomed:
                del entities[doomed_id]
            return self.send(204)
        if method == "PATCH":
            body = self.json_body() or {}
            if "Localizations" in body:
                for field in ("Localizations", "Notice", "Preselected", "Hidden"):
                    if field in body and (field in entity):
                        entity[field] = body[field]
            else:
                # A move: the body names the new parent only (none or null = the top level).
                parent = body.get("GroupId")
                ancestor = parent
                while ancestor is not None:
                    if ancestor == entity_id or not entities.get(ancestor, {}).get("IsGroup"):
                        return self.send(400, {"error": "invalid parent group"})
                    ancestor = entities[ancestor]["GroupId"]
                entity["GroupId"] = parent
            entity["UpdatedOn"] = now
            return self.send(204)
        self.send(404, {"error": "no route"})

    def domains(self, method, group, domain, confirmation):
        registrations = group["domains"]
        found = [r for r in registrations if domain and r["Domain"].lower() == domain.lower()]
        if method == "GET" and domain is None:
            def listed(r):
                count = sum(1 for d in group["devices"].values() if (d.get("Domain") or "").lower() == r["Domain"].lower())
                return {"Id": r["Id"], "Domain": r["Domain"], "Region": r["Region"], "Owner": r["Owner"], "DeviceRegistrationsCount": count}
            return self.send(200, {"PendingRegistrations": [listed(r) for r in registrations if not r["Verified"]],
                                   "CompletedRegistrations": [listed(r) for r in registrations if r["Verified"]]})
        if method == "POST" and domain is None:
            body = self.json_body()
            same = [r for r in registrations if r["Domain"].lower() == body["Domain"].lower()]
            if any(r["Region"].lower() == body["Region"].lower() for r in same):
                return self.error(409, "RegistrationWithDomainAndRegionExists")
            if any(not r["Verified"] for r in same):
                return self.error(409, "UnconfirmedRegistrationExists")
            registration = {"Id": str(uuid.uuid4()), "Domain": body["Domain"], "Region": body["Region"],
                            "Owner": "%s@%s" % (body.get("LocalPart"), body["Domain"]), "Verified": False}
            registrations.append(registration)
            self.mail_token(registration, body.get("Culture"))
            return self.send(201)
        pending = [r for r in found if not r["Verified"]]
        if method == "PUT" and confirmation:
            if not pending:
                return self.error(404, "RegistrationNotFound")
            registration = pending[0]
            if datetime.now(timezone.utc).timestamp() > registration["TokenIssued"] + TOKEN_LIFETIME_SECONDS:
                return self.error(400, "TokenExpired")
            if (self.json_body() or {}).get("Token") != registration["Token"]:
                return self.error(400, "TokenInvalid")
            registration["Verified"] = True
            return self.send(200, {"Id": registration["Id"]})
        if method == "PUT":
            if not pending:
                return self.error(404, "RegistrationNotFound")
            self.mail_token(pending[0], (self.json_body() or {}).get("Culture"))
            return self.send(204)
        if method == "DELETE":
            if not found:
                return self.error(404, "RegistrationNotFound")
            for registration in found:
                registrations.remove(registration)
            return self.send(204)
        self.send(404, {"error": "no route"})

    @staticmethod
    def mail_token(registration, culture):
        registration["Token"] = "".join(random.choice(string.digits) for _ in range(8))
        registration["TokenIssued"] = datetime.now(timezone.utc).timestamp()
        if STORE:
            with open(os.path.join(STORE, registration["Owner"] + ".json"), "w", encoding="utf-8") as f:
                json.dump({"to": registration["Owner"], "culture": culture, "token": registration["Token"]}, f)

    def codes(self, method, group, code_id):
        codes = group["codes"]
        if method == "GET" and code_id is None:
            def listed(c):
                count = sum(1 for d in group["devices"].values() if d.get("RegistrationCode") == c["Code"])
                return dict(c, DeviceRegistrationsCount=count)
            return self.send(200, [listed(c) for c in codes.values()])
        if method == "POST" and code_id is None:
            body = self.json_body() or {}
            used = {c["Code"] for c in codes.values()}
            code = None
            while code is None or code in used:
                code = "".join(random.choice(string.ascii_uppercase + string.digits) for _ in range(8))
            entry = {"Id": str(uuid.uuid4()), "Code": code, "Label": body.get("Label"), "Notice": body.get("Notice"),
                     "ValidTo": body.get("ValidTo")}
            codes[entry["Id"]] = entry
            return self.send(201, {"Id": entry["Id"], "Code": code})
        entry = codes.get((code_id or "").lower())
        if entry is None:
            return self.send(404, {"error": "unknown code"})
        if method == "PATCH":
            body = self.json_body() or {}
            for field in ("Label", "Notice", "ValidTo"):
                entry[field] = body.get(field)
            return self.send(204)
        if method == "DELETE":
            del codes[entry["Id"]]
            return self.send(204)
        self.send(404, {"error": "no route"})


if __name__ == "__main__":
    STORE = standin.argument("--store")
    if STORE:
        os.makedirs(STORE, exist_ok=True)
    standin.serve(Mobile, standin.port_argument())
