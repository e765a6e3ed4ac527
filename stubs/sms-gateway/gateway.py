# Stand-in for the SMS / "ASP" HTTP gateway (UsingASPURL): records each message it is sent and answers from the request.
# GET <any path>?cellularno=..&smsmessage=..[&...]: the message is written to one file in the folder given as the
# second argument (the whole query, then one "key=value" line per parameter); the first line of the reply is "RC=0",
# "RC=1&ERROR=..." when the cellular number is missing, or "RC=2&ERROR=..." when the message is (then nothing is recorded).
import os
import sys
import time
from http.server import HTTPServer, BaseHTTPRequestHandler
from urllib.parse import urlsplit, parse_qsl

PORT = int(sys.argv[1]) if len(sys.argv) > 1 else 8025
FOLDER = sys.argv[2] if len(sys.argv) > 2 else "/tmp/sms-gateway"
count = 0


class Gateway(BaseHTTPRequestHandler):
    def do_GET(self):
        global count
        query = urlsplit(self.path).query
        params = dict(parse_qsl(query, keep_blank_values=True))
        if not params.get("cellularno"):
            reply = "RC=1&ERROR=Missing cellular number"
        elif not params.get("smsmessage"):
            reply = "RC=2&ERROR=Missing message"
        else:
            count += 1
            name = os.path.join(FOLDER, "%d-%d-%d.txt" % (time.time() * 1000, os.getpid(), count))
            with open(name + ".part", "w", encoding="utf-8") as f:
                f.write(query + "\n")
                for k, v in params.items():
                    f.write("%s=%s\n" % (k, v))
            os.rename(name + ".part", name)
            reply = "RC=0"
        body = (reply + "\r\n").encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/plain")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)


os.makedirs(FOLDER, exist_ok=True)
HTTPServer(("127.0.0.1", PORT), Gateway).serve_forever()
