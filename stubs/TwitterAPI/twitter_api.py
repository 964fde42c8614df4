#!/usr/bin/env python3
# Plain stand-in of the web API that SyveRix posts Twitter updates to (SocialTwitter.PostTwitterUpdate);
# the program's TwitterAPIServer setting points at it. It listens on 127.0.0.1 only, asks for Basic
# credentials as that API did, and appends each update it receives, as one JSON line, to a file:
#     python3 twitter_api.py PORT FILE
import base64
import http.server
import json
import sys
from xml.sax.saxutils import escape

PORT, STORE = int(sys.argv[1]), sys.argv[2]


class Updates(http.server.BaseHTTPRequestHandler):
    def do_POST(self):
        auth = self.headers.get("Authorization", "")
        if not auth.startswith("Basic "):
            self.send_response(401)
            self.send_header("WWW-Authenticate", 'Basic realm="Twitter API"')
            self.send_header("Content-Length", "0")
            self.end_headers()
            return
        user = base64.b64decode(auth[6:]).decode("utf-8").split(":", 1)[0]
        body = self.rfile.read(int(self.headers.get("Content-Length", 0))).decode("utf-8")
        status = body[len("status="):] if body.startswith("status=") else body
        with open(STORE, "a", encoding="utf-8") as f:
            f.write(json.dumps({"user": user, "path": self.path, "status": status}) + "\n")
        reply = ("<status><text>%s</text><user><screen_name>%s</screen_name></user></status>"
                 % (escape(status), escape(user))).encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "application/xml")
        self.send_header("Content-Length", str(len(reply)))
        self.end_headers()
        self.wfile.write(reply)

    def log_message(self, *args):
        pass


http.server.HTTPServer(("127.0.0.1", PORT), Updates).serve_forever()
