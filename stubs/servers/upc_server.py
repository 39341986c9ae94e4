#!/usr/bin/env python3
"""Stand-in for the UPC database XML-RPC service (not the real service): answers the method
`lookup` that ItemDetailPage calls, with a struct {rpc_key, upc | ean}, from the codes in upc.json
beside this script. A 12-digit UPC and its 13-digit EAN (the UPC with a leading 0) are the same
product. Usage: python3 upc_server.py PORT  (endpoint http://127.0.0.1:PORT/xmlrpc)"""
import json, os, sys
from xmlrpc.server import SimpleXMLRPCServer, SimpleXMLRPCRequestHandler

DATA = os.path.join(os.path.dirname(os.path.abspath(__file__)), "upc.json")

def as_ean(code):
    code = str(code).strip()
    return "0" + code if len(code) == 12 else code

def lookup(params):
    code = params.get("ean") or params.get("upc") if isinstance(params, dict) else None
    if not code or not str(code).strip().isdigit():
        return {"status": "fail", "found": False, "message": "Missing or invalid upc/ean"}
    with open(DATA, encoding="utf-8") as fh:          # read each time: edits show at once
        products = {as_ean(k): v for k, v in json.load(fh).items()}
    ean = as_ean(code)
    product = products.get(ean)
    if product is None:
        return {"status": "success", "found": False, "ean": ean, "message": "Code not found"}
    upc = ean[1:] if ean.startswith("0") else ""
    return {"status": "success", "found": True, "ean": ean, "upc": upc,
            "description": product.get("description", ""), "size": product.get("size", "")}

class Handler(SimpleXMLRPCRequestHandler):
    rpc_paths = ("/xmlrpc", "/")

port = int(sys.argv[1]) if len(sys.argv) > 1 else 8082
server = SimpleXMLRPCServer(("127.0.0.1", port), requestHandler=Handler, logRequests=False,
                            allow_none=True)
server.register_function(lookup, "lookup")
server.serve_forever()
