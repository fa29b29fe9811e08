#!/usr/bin/env python3
"""Stand-in for the MongoDB Atlas Data API (action/findOne, insertOne, updateOne, deleteOne).

Keeps the documents it receives in memory, per data source, database and collection, and answers
from them. Requests must carry the api-key header given at start.
Usage: data_api.py PORT API_KEY   (listens on 127.0.0.1)
"""
import json
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

PORT, API_KEY = int(sys.argv[1]), sys.argv[2]
COLLECTIONS = {}


def matches(document, query):
    return all(document.get(key) == value for key, value in (query or {}).items())


def find(documents, query):
    return next((d for d in documents if matches(d, query)), None)


class Handler(BaseHTTPRequestHandler):
    def do_POST(self):
        body = self.rfile.read(int(self.headers.get("Content-Length") or 0))
        if self.headers.get("api-key") != API_KEY:
            return self.answer(401, {"error": "invalid api key"})
        try:
            request = json.loads(body)
            name = (request["dataSource"], request["database"], request["collection"])
        except (ValueError, KeyError):
            return self.answer(400, {"error": "dataSource, database and collection are required"})
        documents = COLLECTIONS.setdefault(name, [])
        action = self.path.rstrip("/").rsplit("/", 1)[-1]
        if action == "findOne":
            return self.answer(200, {"document": find(documents, request.get("filter"))})
        if action == "insertOne":
            document = request.get("document") or {}
            if "_id" in document and find(documents, {"_id": document["_id"]}):
                return self.answer(400, {"error": "duplicate key"})
            documents.append(document)
            return self.answer(201, {"insertedId": document.get("_id")})
        if action == "updateOne":
            document = find(documents, request.get("filter"))
            changes = (request.get("update") or {}).get("$set", {})
            if document is None:
                if not request.get("upsert"):
                    return self.answer(200, {"matchedCount": 0, "modifiedCount": 0})
                document = dict(request.get("filter") or {})
                document.update(changes)
                documents.append(document)
                return self.answer(200, {"matchedCount": 0, "modifiedCount": 0, "upsertedId": document.get("_id")})
            document.update(changes)
            return self.answer(200, {"matchedCount": 1, "modifiedCount": 1})
        if action == "deleteOne":
            document = find(documents, request.get("filter"))
            if document is not None:
                documents.remove(document)
            return self.answer(200, {"deletedCount": 0 if document is None else 1})
        return self.answer(404, {"error": "unknown action " + action})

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
