#!/usr/bin/env python3
"""ISP stand-in: a local stand-in for the ISPs' member sites, BigPond's sign-on and usage pages,
the update site and a web-image site, reached through Usage Agent's proxy setting
(ConfigurationData.ProxyConnect, ProxyName 127.0.0.1, ProxyPort = ISP_STUB_PORT).

It is an HTTP proxy: plain proxy requests (absolute URI) are answered directly; CONNECT host:port
is answered 200 and the TLS is ended here with a certificate for that host, signed by a CA made
with openssl at first start (trust ISP_STUB_STATE/ca.crt, see README.md). Each request is handed
to every stubs/isp/sites_*.py module's handle(req, accounts) in turn (accounts = accounts.json,
re-read per request); 404 when none answers. Proxy-Authorization is accepted and ignored.
It also takes SMTP and writes each mail it gets to a file.

Environment:
  ISP_STUB_PORT       HTTP proxy port on 127.0.0.1 (default 18080)
  ISP_STUB_SMTP_PORT  SMTP port on 127.0.0.1 (default 12525)
  ISP_STUB_STATE      CA and host certificates (default ~/.cache/usage-agent-isp-stub)
  ISP_STUB_MAILDIR    where mails are written (default stubs/isp/mail/)
Prints "ready ..." once both ports listen. Python 3 standard library and the openssl command.
"""
import base64
import contextlib
import fcntl
import glob
import http.server
import importlib.util
import json
import os
import secrets
import socketserver
import ssl
import subprocess
import sys
import tempfile
import threading
import time
import traceback
import types
import urllib.parse

HERE = os.path.dirname(os.path.abspath(__file__))
PORT = int(os.environ.get("ISP_STUB_PORT", "18080"))
SMTP_PORT = int(os.environ.get("ISP_STUB_SMTP_PORT", "12525"))
STATE = os.path.expanduser(os.environ.get("ISP_STUB_STATE", "~/.cache/usage-agent-isp-stub"))
MAILDIR = os.environ.get("ISP_STUB_MAILDIR", os.path.join(HERE, "mail"))
ACCOUNTS = os.path.join(HERE, "accounts.json")

cert_lock = threading.Lock()
contexts = {}


def openssl(*args):
    subprocess.run(["openssl"] + list(args), check=True, stdout=subprocess.DEVNULL,
                   stderr=subprocess.PIPE)


@contextlib.contextmanager
def state_lock():
    """Serialises certificate making between stand-ins sharing ISP_STUB_STATE."""
    with open(os.path.join(STATE, "lock"), "w") as f:
        fcntl.flock(f, fcntl.LOCK_EX)
        yield


def make_ca():
    """Makes the CA and the key shared by the host certificates, once."""
    os.makedirs(STATE, exist_ok=True)
    ca_crt = os.path.join(STATE, "ca.crt")
    with state_lock():
        if not os.path.exists(ca_crt):
            make_ca_files(ca_crt)


def make_ca_files(ca_crt):
    openssl("req", "-x509", "-newkey", "rsa:2048", "-nodes", "-sha256", "-days", "3650",
            "-keyout", os.path.join(STATE, "ca.key"), "-out", ca_crt + ".tmp",
            "-subj", "/CN=Usage Agent ISP stand-in CA",
            "-addext", "basicConstraints=critical,CA:TRUE",
            "-addext", "keyUsage=critical,keyCertSign,cRLSign")
    openssl("genrsa", "-out", os.path.join(STATE, "host.key"), "2048")
    os.replace(ca_crt + ".tmp", ca_crt)


def make_host_crt(host, crt):
    with tempfile.TemporaryDirectory() as tmp:
        csr, ext = os.path.join(tmp, "h.csr"), os.path.join(tmp, "h.ext")
        with open(ext, "w") as f:
            f.write("subjectAltName=DNS:%s\nextendedKeyUsage=serverAuth\n"
                    "basicConstraints=CA:FALSE\n" % host)
        openssl("req", "-new", "-key", os.path.join(STATE, "host.key"), "-subj", "/CN=" + host,
                "-out", csr)
        openssl("x509", "-req", "-in", csr, "-CA", os.path.join(STATE, "ca.crt"),
                "-CAkey", os.path.join(STATE, "ca.key"), "-sha256", "-days", "825",
                "-set_serial", str(secrets.randbits(63)), "-extfile", ext, "-out", crt + ".tmp")
    os.replace(crt + ".tmp", crt)


def context_for(host):
    """An SSL server context holding a certificate for host, made and cached on first use."""
    with cert_lock:
        if host not in contexts:
            crt = os.path.join(STATE, "host-%s.crt" % host)
            with state_lock():
                if not os.path.exists(crt):
                    make_host_crt(host, crt)
            ctx = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
            ctx.load_cert_chain(crt, os.path.join(STATE, "host.key"))
            contexts[host] = ctx
        return contexts[host]


def load_sites():
    sites = []
    for path in sorted(glob.glob(os.path.join(HERE, "sites_*.py"))):
        name = os.path.splitext(os.path.basename(path))[0]
        spec = importlib.util.spec_from_file_location(name, path)
        module = importlib.util.module_from_spec(spec)
        sys.modules[name] = module
        spec.loader.exec_module(module)
        sites.append(module)
    return sites


def first_values(qs):
    return {k: v[0] for k, v in urllib.parse.parse_qs(qs, keep_blank_values=True).items()}


class ProxyHandler(http.server.BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"
    tunnel_host = None

    def log_message(self, fmt, *args):
        sys.stderr.write("%s %s\n" % (time.strftime("%H:%M:%S"), fmt % args))

    def do_CONNECT(self):
        host = self.path.rsplit(":", 1)[0].strip("[]").lower()
        ctx = context_for(host)
        self.send_response(200, "Connection established")
        self.end_headers()
        self.wfile.flush()
        conn = ctx.wrap_socket(self.connection, server_side=True)
        # Requests inside the tunnel are read from the TLS connection by the same loop.
        self.connection = conn
        self.rfile = conn.makefile("rb", self.rbufsize)
        self.wfile = conn.makefile("wb", 0)
        self.tunnel_host = host
        self.close_connection = False

    def answer(self):
        length = int(self.headers.get("Content-Length") or 0)
        body = self.rfile.read(length) if length else b""
        headers = {k.lower(): v for k, v in self.headers.items()}
        url = urllib.parse.urlsplit(self.path)
        if self.tunnel_host:
            scheme, host = "https", self.tunnel_host
        elif url.scheme:
            scheme, host = url.scheme.lower(), (url.hostname or "").lower()
        else:
            scheme, host = "http", headers.get("host", "").rsplit(":", 1)[0].lower()
        cookies = {}
        for part in headers.get("cookie", "").split(";"):
            if "=" in part:
                name, value = part.split("=", 1)
                cookies[name.strip()] = value.strip()
        auth = None
        if headers.get("authorization", "").lower().startswith("basic "):
            user, _, password = base64.b64decode(headers["authorization"][6:].strip()) \
                .decode("latin-1").partition(":")
            auth = (user, password)
        ctype = headers.get("content-type", "")
        form = first_values(body.decode("latin-1")) if body and (
            "urlencoded" in ctype or not ctype) else {}
        req = types.SimpleNamespace(method=self.command, scheme=scheme, host=host,
                                    path=url.path or "/", query=first_values(url.query),
                                    form=form, headers=headers, cookies=cookies, auth=auth,
                                    body=body)
        result = None
        try:
            with open(ACCOUNTS) as f:
                accounts = json.load(f)
            for site in self.server.sites:
                result = site.handle(req, accounts)
                if result is not None:
                    break
        except Exception:
            traceback.print_exc()
            result = (500, "text/plain", traceback.format_exc(), [])
        if result is None:
            result = (404, "text/html", "<html><body>Not Found</body></html>", [])
        status, content_type, content, extra = result
        if isinstance(content, str):
            content = content.encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", content_type)
        self.send_header("Content-Length", str(len(content)))
        for name, value in extra:
            self.send_header(name, value)
        self.end_headers()
        if self.command != "HEAD":
            self.wfile.write(content)
        self.log_message("%s %s://%s%s -> %d", self.command, scheme, host, req.path, status)

    do_GET = do_POST = do_HEAD = do_PUT = do_DELETE = answer

    def log_request(self, code="-", size="-"):
        pass


class ThreadingServer(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True

    def handle_error(self, request, client_address):
        if not isinstance(sys.exc_info()[1], (ConnectionError, ssl.SSLError, TimeoutError)):
            super().handle_error(request, client_address)


class SmtpHandler(socketserver.StreamRequestHandler):
    """A minimal SMTP receiver: EHLO/HELO, MAIL, RCPT, DATA, RSET, NOOP, QUIT."""

    def reply(self, line):
        self.wfile.write((line + "\r\n").encode("ascii"))

    def handle(self):
        self.reply("220 localhost ISP stand-in SMTP ready")
        sender, recipients = "", []
        while True:
            line = self.rfile.readline()
            if not line:
                return
            line = line.decode("latin-1").rstrip("\r\n")
            verb = line[:4].upper()
            if verb == "EHLO":
                self.reply("250-localhost")
                self.reply("250 8BITMIME")
            elif verb == "HELO":
                self.reply("250 localhost")
            elif verb == "MAIL":
                sender, recipients = line.split(":", 1)[1].strip(), []
                self.reply("250 OK")
            elif verb == "RCPT":
                recipients.append(line.split(":", 1)[1].strip())
                self.reply("250 OK")
            elif verb == "DATA":
                self.reply("354 End data with <CR><LF>.<CR><LF>")
                lines = []
                while True:
                    data = self.rfile.readline()
                    if not data or data.rstrip(b"\r\n") == b".":
                        break
                    lines.append(data[1:] if data.startswith(b"..") else data)
                os.makedirs(MAILDIR, exist_ok=True)
                name = os.path.join(MAILDIR, "%s-%s.eml" % (time.strftime("%Y%m%d-%H%M%S"),
                                                            secrets.token_hex(3)))
                with open(name, "wb") as f:
                    f.write(("X-Envelope-From: %s\r\nX-Envelope-To: %s\r\n"
                             % (sender, ", ".join(recipients))).encode("latin-1"))
                    f.writelines(lines)
                sys.stderr.write("%s mail %s\n" % (time.strftime("%H:%M:%S"), name))
                self.reply("250 OK")
            elif verb == "RSET":
                sender, recipients = "", []
                self.reply("250 OK")
            elif verb == "NOOP":
                self.reply("250 OK")
            elif verb == "QUIT":
                self.reply("221 Bye")
                return
            else:
                self.reply("502 Command not implemented")


def main():
    make_ca()
    proxy = ThreadingServer(("127.0.0.1", PORT), ProxyHandler)
    proxy.sites = load_sites()
    smtp = ThreadingServer(("127.0.0.1", SMTP_PORT), SmtpHandler)
    threading.Thread(target=smtp.serve_forever, daemon=True).start()
    print("ready http proxy 127.0.0.1:%d smtp 127.0.0.1:%d ca %s" %
          (PORT, SMTP_PORT, os.path.join(STATE, "ca.crt")), flush=True)
    try:
        proxy.serve_forever()
    except KeyboardInterrupt:
        pass


if __name__ == "__main__":
    main()
