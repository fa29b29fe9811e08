# Stand-in for a Microsoft Teams channel webhook (an incoming webhook or a Power Automate workflow
# URL, which the channel stored in Data.xml names): every POST with a JSON body is kept as
# <store>/<n>.json ({"path", "body"}) and answered as Teams does ("1"); a body that is not JSON
# is refused with 400.
# Start: python3 teams.py --store DIR [--port N]
import json
import os
import threading

import standin

LOCK = threading.Lock()
STORE = None


class Teams(standin.Handler):
    def handle_request(self, method):
        path, _ = self.route()
        if method != "POST":
            return self.send(405, "Method not allowed", "text/plain")
        try:
            body = json.loads(self.body().decode("utf-8"))
        except ValueError:
            return self.send(400, "Bad payload received by generic incoming webhook.", "text/plain")
        with LOCK:
            number = len(os.listdir(STORE)) + 1
            with open(os.path.join(STORE, "%d.json" % number), "w", encoding="utf-8") as f:
                json.dump({"path": path, "body": body}, f)
        self.send(200, "1", "text/plain")


if __name__ == "__main__":
    STORE = standin.argument("--store")
    os.makedirs(STORE, exist_ok=True)
    standin.serve(Teams, standin.port_argument())
