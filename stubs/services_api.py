#!/usr/bin/env python3
"""Stand-in for the vendor's Services API, which can't be had here. It does the API's work for the
calls that DallaFen makes, from the data in services_api.json beside it, on 127.0.0.1.

usage: services_api.py PORT TICKER_FILE   (each ServiceTicker message is appended to TICKER_FILE)
"""
import base64, gzip, json, os, sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

DATA = json.load(open(os.path.join(os.path.dirname(os.path.abspath(__file__)), "services_api.json")))
TICKER_FILE = sys.argv[2]
VALIDATE = {"validatedocservice": "DOCSVC", "validateemsservice": "EMSSVC", "ValidateCustomerLocationKey": "PTSVC"}


def b64(data):
    return base64.b64encode(data).decode()


class Handler(BaseHTTPRequestHandler):
    def answer(self, status, body=b"", kind="application/json"):
        self.send_response(status)
        self.send_header("Content-Type", kind)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def authorized(self, code):
        expected = "Basic " + b64(DATA["credentials"].get(code, "").encode())
        return code in DATA["credentials"] and self.headers.get("Authorization") == expected

    def location(self, method, key):
        """The validation answer for a location key, or None where that location lacks the service."""
        code = VALIDATE[method]
        loc = DATA["locations"].get(key)
        if loc is None or code not in loc["services"]:
            return None
        conn = b64(gzip.compress(loc["connectionStrings"].encode()))
        if code == "PTSVC":
            return dict(loc["ptLocation"], DBConnectionString=conn)
        return {"ConnectionString": conn, "ServiceSettings": b64(json.dumps(loc["settings"][code]).encode())}

    def route(self, verb):
        parts = self.path.split("?")[0].strip("/").split("/")
        method, arg = (parts[-2], parts[-1]) if len(parts) >= 2 else (parts[-1], "")
        if verb == "GET" and method == "Setup" and arg in DATA["setups"]:
            return self.answer(200, DATA["setups"][arg].encode(), "application/octet-stream")
        if method in VALIDATE and verb == ("GET" if VALIDATE[method] == "PTSVC" else "POST"):
            if not self.authorized(VALIDATE[method]):
                return self.answer(401)
            found = self.location(method, arg)
            return self.answer(404) if found is None else self.answer(200, json.dumps(found).encode())
        if verb == "GET" and method == "ManifestList" and arg in DATA["manifests"]:
            if not self.authorized(arg):
                return self.answer(401)
            return self.answer(200, json.dumps(DATA["manifests"][arg]).encode())
        if verb == "POST" and parts[-1] == "ServiceTicker":
            body = self.rfile.read(int(self.headers.get("Content-Length") or 0)).decode()
            if not self.authorized(json.loads(body or "{}").get("AppCode")):
                return self.answer(401)
            with open(TICKER_FILE, "a") as ticker:
                ticker.write(body + "\n")
            return self.answer(200, b'"OK"')
        return self.answer(404)

    def do_GET(self):
        self.route("GET")

    def do_POST(self):
        self.route("POST")


if __name__ == "__main__":
    ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1])), Handler).serve_forever()
