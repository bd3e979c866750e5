#!/usr/bin/env python3
# Stand-in for the university portal's student API that PortalApi.SendStudent and
# CompleteData2's un-match call (POST <PortalApiUrl>, GET <PortalApiUrl>/<student number>),
# written from those callers. Python 3 standard library only.
#   python3 stubs/Portal/portal.py --port 18080 --key local-portal-key
# Prints "ready" once listening on 127.0.0.1. Records live in memory while it runs.
import argparse
import json
import sys
import threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

REQUIRED = ["student_id", "full_name", "gender", "acceptance_channel_id",
            "department_id", "study_type", "branch_id", "exam_no"]

students = {}
lock = threading.Lock()


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"  # answers "Expect: 100-continue", which the client sends
    key = ""

    def answer(self, status, body):
        data = json.dumps(body, ensure_ascii=False).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def authorized(self):
        length = int(self.headers.get("Content-Length") or 0)
        self.body = self.rfile.read(length) if length > 0 else b""
        if self.headers.get("X-Api-Key") != self.key:
            self.answer(401, {"reason": "unauthorized"})
            return False
        return True

    def do_POST(self):
        if not self.authorized():
            return
        try:
            record = json.loads(self.body.decode("utf-8"))
        except ValueError:
            record = None
        if not isinstance(record, dict):
            record = {}
        missing = [f for f in REQUIRED if record.get(f) is None or str(record.get(f)).strip() == ""]
        if missing:
            self.answer(422, {"reason": "validation",
                              "errors": {f: ["الحقل مطلوب"] for f in missing}})
            return
        with lock:
            students[str(record["student_id"]).strip()] = record
        self.answer(200, {"saved": True})

    def do_GET(self):
        if not self.authorized():
            return
        number = self.path.split("?")[0].rstrip("/").rsplit("/", 1)[-1]
        with lock:
            found = students.pop(number, None)
        if found is None:
            self.answer(404, {"reason": "not_found"})
        else:
            self.answer(200, {"deleted": True})

    def log_message(self, format, *args):
        sys.stderr.write("portal: " + (format % args) + "\n")


def main():
    parser = argparse.ArgumentParser(description="university portal stand-in")
    parser.add_argument("--port", type=int, required=True)
    parser.add_argument("--key", required=True)
    args = parser.parse_args()
    Handler.key = args.key
    server = ThreadingHTTPServer(("127.0.0.1", args.port), Handler)
    print("ready", flush=True)
    try:
        server.serve_forever()
    except KeyboardInterrupt:
        pass


if __name__ == "__main__":
    main()
