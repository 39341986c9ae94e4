#!/usr/bin/env python3
"""Stand-in for the food database API (not the real service): answers
GET /api/food-database/v2/parser?upc=CODE as the app reads it ({"hints": [{"food": {"label"}}]})
from the foods in food.json beside this script; an unknown code gives 404. A 12-digit UPC and its
13-digit EAN (leading 0) are the same product. Usage: python3 food_server.py PORT"""
import json, os, sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlparse, parse_qs

DATA = os.path.join(os.path.dirname(os.path.abspath(__file__)), "food.json")

def key(code):
    code = code.strip()
    return "0" + code if len(code) == 12 else code

class Handler(BaseHTTPRequestHandler):
    def do_GET(self):
        url = urlparse(self.path)
        upc = parse_qs(url.query).get("upc", [""])[0]
        if url.path.rstrip("/") != "/api/food-database/v2/parser":
            return self.reply(404, {"error": "not_found", "message": "No such resource"})
        if not upc.isdigit():
            return self.reply(400, {"error": "bad_request", "message": "upc must be digits"})
        with open(DATA, encoding="utf-8") as fh:      # read each time: edits show at once
            foods = {key(f["upc"]): f for f in json.load(fh)["foods"]}
        food = foods.get(key(upc))
        if food is None:
            return self.reply(404, {"error": "not_found", "message": "No food found for UPC " + upc})
        hint = {"food": {k: v for k, v in food.items() if k != "upc"}}
        self.reply(200, {"text": "", "parsed": [hint], "hints": [hint]})

    def reply(self, status, body):
        data = json.dumps(body).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "application/json")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def log_message(self, *args):
        pass

port = int(sys.argv[1]) if len(sys.argv) > 1 else 8083
ThreadingHTTPServer(("127.0.0.1", port), Handler).serve_forever()
