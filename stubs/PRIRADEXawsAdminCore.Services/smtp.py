# Stand-in for an SMTP server (the e-mail settings in Data.xml name its host and port): a plain
# SMTP receiver (EHLO/HELO, optional AUTH PLAIN/LOGIN, MAIL, RCPT, DATA, RSET, NOOP, QUIT) that
# keeps every mail as <store>/<n>.eml and, decoded, as <store>/<n>.json
# ({"from", "to", "subject", "html"}).
# Start: python3 smtp.py --store DIR [--port N]
import email
import email.policy
import json
import os
import socketserver
import threading

import standin

LOCK = threading.Lock()
STORE = None


def keep(sender, recipients, data):
    message = email.message_from_bytes(data, policy=email.policy.default)
    body = message.get_body(preferencelist=("html", "plain"))
    with LOCK:
        number = len([n for n in os.listdir(STORE) if n.endswith(".eml")]) + 1
        with open(os.path.join(STORE, "%d.eml" % number), "wb") as f:
            f.write(data)
        with open(os.path.join(STORE, "%d.json" % number), "w", encoding="utf-8") as f:
            json.dump({"from": sender, "to": recipients, "subject": str(message["Subject"] or ""),
                       "html": body.get_content() if body is not None else ""}, f)


class Session(socketserver.StreamRequestHandler):
    def reply(self, line):
        self.wfile.write((line + "\r\n").encode("ascii"))

    def handle(self):
        self.reply("220 127.0.0.1 SMTP stand-in ready")
        sender, recipients = None, []
        while True:
            raw = self.rfile.readline()
            if not raw:
                return
            line = raw.decode("utf-8", "replace").rstrip("\r\n")
            verb = line[:4].upper()
            if verb == "EHLO":
                self.reply("250-127.0.0.1")
                self.reply("250-AUTH PLAIN LOGIN")
                self.reply("250 8BITMIME")
            elif verb == "HELO":
                self.reply("250 127.0.0.1")
            elif verb == "AUTH":
                if line.upper().startswith("AUTH LOGIN"):
                    self.reply("334 VXNlcm5hbWU6")
                    self.rfile.readline()
                    self.reply("334 UGFzc3dvcmQ6")
                    self.rfile.readline()
                self.reply("235 2.7.0 Authentication successful")
            elif verb == "MAIL":
                sender, recipients = line.split(":", 1)[1].strip().split()[0].strip("<>"), []
                self.reply("250 2.1.0 OK")
            elif verb == "RCPT":
                if sender is None:
                    self.reply("503 5.5.1 MAIL first")
                    continue
                recipients.append(line.split(":", 1)[1].strip().split()[0].strip("<>"))
                self.reply("250 2.1.5 OK")
            elif verb == "DATA":
                if not recipients:
                    self.reply("503 5.5.1 RCPT first")
                    continue
                self.reply("354 End data with <CR><LF>.<CR><LF>")
                lines = []
                while True:
                    data_line = self.rfile.readline()
                    if data_line in (b".\r\n", b".\n", b""):
                        break
                    lines.append(data_line[1:] if data_line.startswith(b"..") else data_line)
                keep(sender, recipients, b"".join(lines))
                sender, recipients = None, []
                self.reply("250 2.0.0 OK: queued")
            elif verb == "RSET":
                sender, recipients = None, []
                self.reply("250 2.0.0 OK")
            elif verb == "NOOP":
                self.reply("250 2.0.0 OK")
            elif verb == "QUIT":
                self.reply("221 2.0.0 Bye")
                return
            else:
                self.reply("502 5.5.2 Command not recognized")


class Server(socketserver.ThreadingTCPServer):
    daemon_threads = True
    allow_reuse_address = True


if __name__ == "__main__":
    STORE = standin.argument("--store")
    os.makedirs(STORE, exist_ok=True)
    server = Server(("127.0.0.1", standin.port_argument()), Session)
    print("listening on %d" % server.server_address[1], flush=True)
    server.serve_forever()
