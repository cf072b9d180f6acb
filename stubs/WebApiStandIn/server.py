#!/usr/bin/env python3
# Stand-in for the remote web services the C# bridges call: the HomeQ rental portal (053_HomeQ5),
# the e-signing API (010_eavt35), Fortnox (051_FN2: /token, /3/...) and the statistics service's
# consumer price index (055 Hämta KPI: POST /kpi; figures posted as {"data": [{"key": ["1980M01"],
# "values": ["100.00"]}, ...]} are kept, and a query for a base year answers them rebased so that
# the base year's mean is 100). Only the endpoints the clients call; every answer is made
# from what was sent (objects are kept in memory and get the next id). GET /_requests lists the
# requests received, so a test can read back what a client sent.
# Start: python3 server.py [port]   (default 8780, bound to 127.0.0.1)
import base64, email.parser, json, re, sys, threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from xml.sax.saxutils import escape

lock = threading.Lock()
state = {"requests": [], "tokens": {}, "estate": [], "apartment": [], "ad": [], "hq_agreements": [], "requirements": [],
         "agreements": [], "files": [], "fortnox_tokens": {}, "vouchers": [], "kpi": {}}


def next_id(kind):
    return len(state[kind]) + 1


def to_xml(tag, obj):
    if isinstance(obj, dict):
        return "<%s>%s</%s>" % (tag, "".join(to_xml(k, v) for k, v in obj.items()), tag)
    if isinstance(obj, list):
        return "".join(to_xml(tag, v) for v in obj)
    return "<%s>%s</%s>" % (tag, escape("" if obj is None else str(obj)), tag)


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def log_message(self, *args):
        pass

    def reply(self, code, body, ctype="application/json"):
        data = (body if isinstance(body, str) else json.dumps(body)).encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", ctype + "; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def read_body(self):
        n = int(self.headers.get("Content-Length") or 0)
        raw = self.rfile.read(n) if n else b""
        if self.path == "/_requests":
            return raw
        with lock:
            state["requests"].append({"method": self.command, "path": self.path,
                                      "headers": dict(self.headers), "body": raw.decode("utf-8", "replace")})
        return raw

    def json_body(self, raw):
        try:
            return json.loads(raw.decode("utf-8")) if raw else None
        except ValueError:
            return None

    # --- HomeQ ---------------------------------------------------------------------------
    def homeq_user(self):
        auth = self.headers.get("Authorization") or ""
        m = re.match(r"Bearer (.+)$", auth)
        return state["tokens"].get(m.group(1)) if m else None

    def homeq(self, raw):
        path = self.path.split("?")[0].rstrip("/")
        body = self.json_body(raw)
        if path == "/api/v1/token" and self.command == "POST":
            if not body or not body.get("username") or not body.get("password"):
                return self.reply(401, {"error": "invalid_credentials", "description": "username and password are required"})
            token = base64.urlsafe_b64encode(("%s:%d" % (body["username"], len(state["tokens"]) + 1)).encode()).decode()
            state["tokens"][token] = body["username"]
            return self.reply(200, {"token": token})
        if self.homeq_user() is None:
            return self.reply(401, {"id": 0, "error": "unauthorized", "description": "missing or unknown token"})
        m = re.match(r"^/api/v\d/(estate|apartment|ad|agreements|requirements)(?:/(\d+))?$", path)
        if not m:
            return self.reply(404, {"id": 0, "error": "not_found", "description": path})
        kind, oid = m.group(1), m.group(2)
        if kind in ("agreements", "requirements"):
            kind = "hq_agreements" if kind == "agreements" else kind
            return self.reply(200, {"count": len(state[kind]), "results": state[kind]})
        if self.command == "GET":
            return self.reply(200, {"count": len(state[kind]), "results": state[kind]})
        if not isinstance(body, dict):
            return self.reply(400, {"id": 0, "error": "invalid_body", "description": "the body is not a JSON object"})
        if self.command == "PATCH" and oid:
            items = [o for o in state[kind] if o["id"] == int(oid)]
            if not items:
                return self.reply(404, {"id": 0, "error": "not_found", "description": "no %s %s" % (kind, oid)})
            items[0].update({k: v for k, v in body.items() if k != "id"})
            return self.reply(200, {"id": items[0]["id"]})
        if kind == "estate" and not (body.get("name") or body.get("legal_name")):
            return self.reply(400, {"id": 0, "error": "invalid_estate", "description": "name is required"})
        if kind == "apartment" and not any(e["id"] == body.get("estate") for e in state["estate"]):
            return self.reply(400, {"id": 0, "error": "invalid_estate", "description": "no estate %s" % body.get("estate")})
        obj = dict(body)
        obj["id"] = next_id(kind)
        state[kind].append(obj)
        return self.reply(201, {"id": obj["id"]})

    # --- e-signing -------------------------------------------------------------------------
    def esign(self, raw):
        if not self.headers.get("accessKey") or not self.headers.get("accountId"):
            return self.reply(401, {"code": "401", "message": "accessKey and accountId are required", "fieldErrors": []})
        path = self.path.split("?")[0]
        if path == "/v2/files/attachment/agreement" and self.command == "POST":
            msg = email.parser.BytesParser().parsebytes(
                b"Content-Type: " + self.headers.get("Content-Type", "").encode() + b"\r\n\r\n" + raw)
            parts = [p for p in msg.walk() if p.get_filename()]
            if not parts:
                return self.reply(400, {"code": "400", "message": "no file", "fieldErrors": []})
            item = parts[0]
            item.filename, item.value = item.get_filename(), item.get_payload(decode=True)
            ref = "F%d" % (len(state["files"]) + 1)
            state["files"].append({"ref": ref, "name": item.filename, "size": len(item.value)})
            return self.reply(200, {"name": item.filename, "data": ref, "optType": "ATTACH"})
        m = re.match(r"^/v2/agreements(?:/([^/.]+))?\.(json|xml)$", path)
        if not m:
            return self.reply(404, {"code": "404", "message": path, "fieldErrors": []})
        ref, fmt = m.group(1), m.group(2)
        ctype = "application/xml" if fmt == "xml" else "application/json"
        out = (lambda o: to_xml("agreement", o)) if fmt == "xml" else (lambda o: o)
        if self.command == "GET":
            if ref:
                found = [a for a in state["agreements"] if a["referenceNumber"] == ref]
                if not found:
                    return self.reply(404, {"code": "404", "message": "no agreement " + ref, "fieldErrors": []})
                return self.reply(200, out(found[0]), ctype)
            return self.reply(200, state["agreements"] if fmt == "json" else to_xml("agreements", {"agreement": state["agreements"]}), ctype)
        body = self.json_body(raw) or {}
        errors = []
        if not body.get("name"):
            errors.append({"code": "required", "message": "Namn saknas", "developerMessage": "name"})
        parties = body.get("parties") or {}
        privates, companies = parties.get("privates") or [], parties.get("companies") or []
        if not privates and not companies:
            errors.append({"code": "required", "message": "Mottagare saknas", "developerMessage": "parties"})
        for p in privates + companies:
            if not p.get("email"):
                errors.append({"code": "required", "message": "E-post saknas", "developerMessage": "parties.email"})
        for a in body.get("attachments") or []:
            try:
                base64.b64decode(a.get("data") or "", validate=True)
            except Exception:
                if not any(f["ref"] == a.get("data") for f in state["files"]):
                    errors.append({"code": "invalid", "message": "Bilagan %s är felaktig" % a.get("name"), "developerMessage": "attachments.data"})
        if errors:
            return self.reply(400, {"code": "400", "message": "Felaktiga fält", "developerMessage": "", "fieldErrors": errors})
        agreement = {"referenceNumber": "A%d" % (len(state["agreements"]) + 1), "name": body.get("name"),
                     "type": body.get("type"), "status": "posted",
                     "parties": [p.get("email") for p in privates + companies],
                     "attachments": [a.get("name") for a in body.get("attachments") or []]}
        state["agreements"].append(agreement)
        return self.reply(201, out(agreement), ctype)

    # --- Fortnox ---------------------------------------------------------------------------
    def fortnox(self, raw):
        path = self.path.split("?")[0].rstrip("/")
        body = self.json_body(raw) or {}
        if path == "/token" and self.command == "POST":
            if not body.get("code"):
                return self.reply(400, {"ErrorInformation": {"message": "code is required"}})
            token = base64.urlsafe_b64encode(("%s:%d" % (body["code"], len(state["fortnox_tokens"]) + 1)).encode()).decode()
            state["fortnox_tokens"][token] = body["code"]
            return self.reply(200, {"token": token})
        if not re.match(r"Bearer \S+", self.headers.get("Authorization") or ""):
            return self.reply(401, {"ErrorInformation": {"message": "missing access token"}})
        rows = [r for v in state["vouchers"] for r in v["VoucherRows"]]
        if path == "/3/accounts" and self.command == "GET":
            numbers = sorted({str(r.get("Account")) for r in rows})
            return self.reply(200, {"Accounts": [{"Number": n} for n in numbers]})
        if path == "/3/voucherseries" and self.command == "GET":
            series = sorted({v["VoucherSeries"] for v in state["vouchers"]})
            return self.reply(200, {"VoucherSeriesCollection": [{"Code": c} for c in series]})
        if path == "/3/vouchers" and self.command == "GET":
            return self.reply(200, {"Vouchers": state["vouchers"]})
        if path == "/3/vouchers" and self.command == "POST":
            v = body.get("Voucher") if isinstance(body.get("Voucher"), dict) else None
            if not v or not v.get("VoucherRows") or not v.get("VoucherSeries") or not v.get("TransactionDate"):
                return self.reply(400, {"ErrorInformation": {"message": "VoucherSeries, TransactionDate and VoucherRows are required"}})
            debit = sum(float(r.get("Debit") or 0) for r in v["VoucherRows"])
            credit = sum(float(r.get("Credit") or 0) for r in v["VoucherRows"])
            if abs(debit - credit) > 0.005:
                return self.reply(400, {"ErrorInformation": {"message": "the voucher is not balanced"}})
            v = dict(v)
            v["VoucherNumber"] = 1 + sum(1 for o in state["vouchers"] if o["VoucherSeries"] == v["VoucherSeries"])
            state["vouchers"].append(v)
            return self.reply(201, {"Voucher": v})
        return self.reply(404, {"ErrorInformation": {"message": path}})

    # --- KPI -------------------------------------------------------------------------------
    def kpi(self, raw):
        body = self.json_body(raw) or {}
        if isinstance(body.get("data"), list):
            for row in body["data"]:
                state["kpi"][row["key"][0]] = float(row["values"][0])
            return self.reply(200, {"count": len(state["kpi"])})
        try:
            year = [q for q in body["query"] if q["code"] == "Basår"][0]["selection"]["values"][0]
        except (KeyError, IndexError, TypeError):
            return self.reply(400, {"error": "a query with a Basår selection is required"})
        base = [v for m, v in state["kpi"].items() if m.startswith(year + "M")]
        if len(base) != 12:
            return self.reply(404, {"error": "no figures for every month of %s" % year})
        mean = sum(base) / 12
        data = [{"key": [m], "values": ["%.2f" % (v * 100 / mean)]} for m, v in sorted(state["kpi"].items())]
        return self.reply(200, json.dumps({"columns": [{"code": "Tid", "text": "månad", "type": "t"},
                                                       {"code": "ContentsCode", "text": "KPI, Basår=" + year, "type": "c"}],
                                           "comments": [], "data": data, "metadata": [{"label": "KPI", "source": "stand-in"}]},
                                          ensure_ascii=False, separators=(",", ":")))

    def handle_any(self):
        raw = self.read_body()
        with lock:
            if self.path == "/_requests":
                return self.reply(200, state["requests"])
            if self.path.startswith("/api/"):
                return self.homeq(raw)
            if self.path.startswith("/v2/"):
                return self.esign(raw)
            if self.path.split("?")[0] == "/kpi" and self.command == "POST":
                return self.kpi(raw)
            if self.path.startswith("/3/") or self.path.split("?")[0] == "/token":
                return self.fortnox(raw)
            return self.reply(404, {"error": "not_found", "description": self.path})

    do_GET = do_POST = do_PATCH = do_PUT = handle_any


if __name__ == "__main__":
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8780
    ThreadingHTTPServer(("127.0.0.1", port), Handler).serve_forever()
