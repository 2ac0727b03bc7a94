#!/usr/bin/env python3
"""Stand-in for the servers that DalviRex calls, for tests and local runs (standard library only).

HTTPS on 127.0.0.1:443, answering by host name:
  cloud.service.example     account login (a sign-in service: plain stand-in)
  cloud-eu.ocrsdk.com       ABBYY Cloud OCR processImage: the task is queued, not recognised
  api.wit.ai                Wit.ai /speech: speech is not recognised; the text says what came in
  stt.api.cloud.yandex.net  Yandex SpeechKit stt:recognize: likewise, with the billing units
HTTP on 127.0.0.1:<monitor_port> for the monitor server (/MonitorServer).
Accounts, keys and tokens come from cloud.json beside this file. setup.sh makes the certificate.
"""
import base64, json, math, os, ssl, sys, threading, uuid
from datetime import datetime, timezone
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, parse_qs

HERE = os.path.dirname(os.path.abspath(__file__))
DATA = json.load(open(os.path.join(HERE, "cloud.json"), encoding="utf-8"))
CERTS = os.environ.get("CLOUD_STUB_CERTS", "/var/lib/cloud-stub")
LOCK = threading.Lock()


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def log_message(self, fmt, *args):
        sys.stderr.write("%s %s\n" % (self.headers.get("Host", "-"), fmt % args))

    def reply(self, status, body, ctype="application/json; charset=utf-8", headers=None):
        if isinstance(body, (dict, list)):
            body = json.dumps(body, ensure_ascii=False)
        data = body.encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", ctype)
        self.send_header("Content-Length", str(len(data)))
        for k, v in (headers or {}).items():
            self.send_header(k, v)
        self.end_headers()
        self.wfile.write(data)

    def body(self):
        n = int(self.headers.get("Content-Length") or 0)
        return self.rfile.read(n) if n else b""

    def route(self, method):
        host = (self.headers.get("Host") or "").split(":")[0].lower()
        url = urlsplit(self.path)
        query = {k: v[0] for k, v in parse_qs(url.query).items()}
        payload = self.body() if method == "POST" else b""
        handler = ROUTES.get((host, method, url.path))
        if handler is None:
            return self.reply(404, {"error": "not found"})
        handler(self, query, payload)

    def do_GET(self):
        self.route("GET")

    def do_POST(self):
        self.route("POST")


def login(h, q, _):
    email, password = q.get("email", ""), q.get("password", "")
    if "@" not in email or email.startswith("@") or email.endswith("@"):
        return h.reply(200, {"Result": -1, "Description": "Invalid email"})
    acc = next((a for a in DATA["accounts"] if a["email"].lower() == email.lower()), None)
    if acc is None:
        return h.reply(200, {"Result": 2, "Description": "Account not found"})
    if acc["password"] != password:
        return h.reply(200, {"Result": 1, "Description": "Wrong password"})
    h.reply(200, {"Result": 0, "Description": "", "UserName": acc["email"], "PublicID": acc["public_id"]})


def abbyy(h, q, image):
    xml = "application/xml; charset=utf-8"
    auth = h.headers.get("Authorization", "")
    try:
        app_id, password = base64.b64decode(auth[6:]).decode("utf-8").split(":", 1) if auth.startswith("Basic ") else ("", "")
    except ValueError:
        app_id, password = "", ""
    acc = next((a for a in DATA["abbyy"] if a["app_id"] == app_id and a["password"] == password), None)
    if acc is None:
        return h.reply(401, '<?xml version="1.0" encoding="utf-8"?><error><message language="english">Unauthorized</message></error>', xml)
    if not image:
        return h.reply(400, '<?xml version="1.0" encoding="utf-8"?><error><message language="english">Empty image</message></error>', xml)
    with LOCK:
        if acc["credits"] <= 0:
            return h.reply(200, '<?xml version="1.0" encoding="utf-8"?><error><message language="english">NotEnoughCredits: the application has no credits left</message></error>', xml)
        acc["credits"] -= 1
    now = datetime.now(timezone.utc).strftime("%Y-%m-%dT%H:%M:%SZ")
    h.reply(200, '<?xml version="1.0" encoding="utf-8"?><response><task id="%s" registrationTime="%s" statusChangeTime="%s" status="Queued" filesCount="1" credits="%d" estimatedProcessingTime="5" /></response>'
            % (uuid.uuid4(), now, now, acc["credits"]), xml)


def wit(h, q, audio):
    auth = h.headers.get("Authorization", "")
    if not auth.startswith("Bearer ") or auth[7:] not in DATA["wit_tokens"]:
        return h.reply(401, {"error": "Bad auth, check token/params", "code": "no-auth"})
    if not audio:
        return h.reply(400, {"error": "Empty audio", "code": "bad-request"})
    ctype = h.headers.get("Content-Type", "")
    h.reply(200, {"text": "получено %s, %d байт" % (ctype, len(audio)), "entities": {}, "intents": [], "traits": {}})


def yandex(h, q, audio):
    auth = h.headers.get("Authorization", "")
    if not auth.startswith("Api-Key ") or auth[8:] not in DATA["yandex_keys"]:
        return h.reply(401, {"error_code": "UNAUTHORIZED", "error_message": "Unknown api key"})
    if not audio:
        return h.reply(400, {"error_code": "BAD_REQUEST", "error_message": "Empty audio"})
    rate = int(q.get("sampleRateHertz", "48000"))
    seconds = len(audio) / (2.0 * rate)  # 16-bit mono LPCM
    units = max(1, math.ceil(seconds / 15))  # one unit for each started 15 seconds
    h.reply(200, {"result": "получено %s, %d Гц, %.2f с" % (q.get("format", ""), rate, seconds)},
            headers={"YaCloud-Billing-Units": str(units)})


def monitor(h, q, _):
    h.reply(200, "monitor_server_started_successfully", "text/plain; charset=utf-8")


ROUTES = {
    ("cloud.service.example", "GET", "/v3/api/account/login"): login,
    ("cloud-eu.ocrsdk.com", "POST", "/v2/processImage"): abbyy,
    ("api.wit.ai", "POST", "/speech"): wit,
    ("stt.api.cloud.yandex.net", "POST", "/speech/v1/stt:recognize"): yandex,
}


def main():
    https = ThreadingHTTPServer(("127.0.0.1", 443), Handler)
    ctx = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
    ctx.load_cert_chain(os.path.join(CERTS, "server.crt"), os.path.join(CERTS, "server.key"))
    https.socket = ctx.wrap_socket(https.socket, server_side=True)
    port = int(os.environ.get("MONITOR_PORT", DATA["monitor_port"]))
    http = ThreadingHTTPServer(("127.0.0.1", port), Handler)
    for host in ("127.0.0.1", "localhost"):
        ROUTES[(host, "GET", "/MonitorServer")] = monitor
        ROUTES[(host, "GET", "/MonitorServer/")] = monitor
    threading.Thread(target=http.serve_forever, daemon=True).start()
    print("cloud stand-in: https 127.0.0.1:443, monitor http 127.0.0.1:%d" % port, flush=True)
    https.serve_forever()


if __name__ == "__main__":
    main()
