#!/usr/bin/env python3
"""Stand-in for the three outside cloud services the programs talk to (eFinder, MMCloud/Y's-Cloud,
PUSHLOG), served on 127.0.0.1 for runs on this machine. Accounts, devices, data points and current
values come from a data file (default: cloud_data.json beside this file); every answer is computed
from that file and the request.

    python3 stubs/cloud_standin.py PORT [DATA_FILE]

Point a program's URL field at http://127.0.0.1:PORT/ (PUSHLOG: http://127.0.0.1:PORT/V1/).
"""
import base64, datetime, json, os, secrets, sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlsplit

DATA = {}
SESSIONS, TOKENS = set(), {}
PAGE_SIZE = 10


class Handler(BaseHTTPRequestHandler):
    def answer(self, status, body, ctype="application/json; charset=utf-8", headers=()):
        data = (body if isinstance(body, str) else json.dumps(body, ensure_ascii=False)).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", ctype)
        self.send_header("Content-Length", str(len(data)))
        for k, v in headers:
            self.send_header(k, v)
        self.end_headers()
        self.wfile.write(data)

    def form(self):
        n = int(self.headers.get("Content-Length") or 0)
        return {k: v[0] for k, v in parse_qs(self.rfile.read(n).decode("utf-8"), keep_blank_values=True).items()}

    def do_POST(self):
        url = urlsplit(self.path)
        if url.path.endswith("/eFinder/Auth.action"):
            return self.efinder_auth(self.form())
        if "/eFinder/App/GetHistoryCsv.action" in url.path:
            return self.efinder_csv(url.path.split(";jsessionid=")[-1], self.form())
        if url.path.endswith("/MMCloudRestApi/o/token/"):
            return self.mm_token(self.form())
        self.answer(404, {"error": "not found"})

    def do_GET(self):
        url = urlsplit(self.path)
        q = {k: v[0] for k, v in parse_qs(url.query).items()}
        parts = url.path.rstrip("/").split("/")
        if "/MMCloudRestApi/d/" in url.path:
            if not self.mm_authorised():
                return self.answer(401, {"status": "E001", "message": "invalid token"})
            if url.path.endswith("/rawData/"):
                return self.mm_raw(q)
            if url.path.endswith("/device/"):
                return self.mm_devices(q)
            if url.path.endswith("/model/"):
                return self.mm_model(q)
        if len(parts) >= 2 and parts[-2] in ("devices", "realtime"):
            return self.pushlog(parts[-2], parts[-1])
        self.answer(404, {"error": "not found"})

    # eFinder
    def efinder_auth(self, f):
        if DATA["efinder"]["users"].get(f.get("userid")) != f.get("userpass") or not f.get("userid"):
            return self.answer(401, "login failed", "text/plain")
        sid = secrets.token_hex(16).upper()
        SESSIONS.add(sid)
        self.answer(200, "OK", "text/plain", [("Set-Cookie", "JSESSIONID=%s; Path=/eFinder" % sid)])

    def efinder_csv(self, sid, f):
        if sid not in SESSIONS:
            return self.answer(401, "session expired", "text/plain")
        ids = [i for i in f.get("id", "").split(",") if i]
        values = DATA["efinder"]["values"]
        when = datetime.datetime.strptime(f.get("to"), "%Y%m%d%H%M") if f.get("to") else datetime.datetime.now()
        rows = ["TIME," + "".join(i + "," for i in ids),
                when.strftime("%Y/%m/%d %H:%M") + "," + "".join(str(values.get(i, "")) + "," for i in ids)]
        self.answer(200, "\r\n".join(rows) + "\r\n", "text/csv; charset=utf-8")

    # MMCloud / Y's-Cloud
    def mm_token(self, f):
        auth = self.headers.get("Authorization", "")
        client = base64.b64decode(auth[6:]).decode() if auth.startswith("Basic ") else ""
        for a in DATA["mmcloud"]["accounts"]:
            if (client == a["client_id"] + ":" + a["client_secret"] and f.get("grant_type") == "password" and
                    f.get("companyid") == a["companyid"] and f.get("username") == a["username"] and f.get("password") == a["password"]):
                token = secrets.token_hex(16)
                TOKENS[token] = a["companyid"]
                return self.answer(200, {"access_token": token, "token_type": "Bearer", "expires_in": 36000})
        self.answer(401, {"error": "invalid_grant"})

    def mm_authorised(self):
        parts = self.headers.get("Authorization", "").split()
        return len(parts) == 3 and parts[0] == "Bearer" and TOKENS.get(parts[1]) == parts[2]

    def mm_device(self, sid):
        return next((d for d in DATA["mmcloud"]["devices"] if d["sid"] == sid), None)

    def mm_raw(self, q):
        dev = self.mm_device(q.get("device_sid"))
        if dev is None:
            return self.answer(200, {"status": "E102", "message": "no device", "data": []})
        points = {p["sid"]: p for p in DATA["mmcloud"]["models"].get(dev["model_sid"], [])}
        row = {"measure_datetime": datetime.datetime.now().strftime("%Y-%m-%d %H:%M:%S")}
        for sid in q.get("data_point_sid", "").split(","):
            if sid in points:
                row["value_" + sid] = dev.get("values", {}).get(sid, points[sid].get("value"))
        self.answer(200, {"status": "success", "data": [row]})

    def mm_devices(self, q):
        devs = [d for d in DATA["mmcloud"]["devices"] if not q.get("group_id") or d.get("group_id") == q["group_id"]]
        page = int(q.get("page", "1"))
        items = devs[(page - 1) * PAGE_SIZE: page * PAGE_SIZE]
        self.answer(200, {"status": "success", "count": len(devs),
                          "data": [{k: d[k] for k in ("sid", "model_sid", "device_id", "name")} for d in items]})

    def mm_model(self, q):
        points = DATA["mmcloud"]["models"].get(q.get("model_sid"))
        if points is None:
            return self.answer(200, {"status": "E103", "message": "no model", "data": []})
        dps = [{k: p[k] for k in ("sid", "data_point_name", "data_point_cd", "data_type")} for p in points]
        self.answer(200, {"status": "success", "data": [
            {"sid": q["model_sid"], "default_profile": {"mst_command": [{"mst_data_point": dps}]}}]})

    # PUSHLOG
    def pushlog(self, kind, gateway_id):
        gw = DATA["pushlog"]["gateways"].get(gateway_id)
        if gw is None or self.headers.get("X-Pushlog-API-Key") != gw["key"]:
            return self.answer(401, {"message": "Unauthorized"})
        keys = ("deviceId", "deviceIndex", "deviceName", "dataType", "dataFormat")
        if kind == "devices":
            return self.answer(200, {"gatewayId": gateway_id, "gatewayName": gw["name"], "triggers": [
                {"messageId": t["messageId"], "triggerName": t["triggerName"],
                 "devices": [dict({k: d[k] for k in keys}, scalingConfig={"enabled": d.get("scaling", False)}) for d in t["devices"]]}
                for t in gw["triggers"]]})
        self.answer(200, [{"messageId": t["messageId"], "timestamp": datetime.datetime.now().isoformat(timespec="seconds"),
                           "deviceData": [{"deviceId": d["deviceId"], "deviceIndex": d["deviceIndex"], "displayValue": d["value"]}
                                          for d in t["devices"]]} for t in gw["triggers"]])

    def log_message(self, fmt, *args):
        sys.stderr.write("%s %s\n" % (self.address_string(), fmt % args))


def main():
    port = int(sys.argv[1])
    path = sys.argv[2] if len(sys.argv) > 2 else os.path.join(os.path.dirname(os.path.abspath(__file__)), "cloud_data.json")
    with open(path, encoding="utf-8") as f:
        DATA.update(json.load(f))
    print("cloud stand-in on http://127.0.0.1:%d/ (data: %s)" % (port, path), flush=True)
    ThreadingHTTPServer(("127.0.0.1", port), Handler).serve_forever()


if __name__ == "__main__":
    main()
