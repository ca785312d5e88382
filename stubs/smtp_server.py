#!/usr/bin/env python3
"""STAND-IN for the department's mail server (Debian's python3-aiosmtpd).

Listens on 127.0.0.1:587 (My.Settings.SMTPServer) with STARTTLS and login for sendMail's account, and
keeps each message it receives as a .eml file in FOLDER (default /tmp/eas-standins/mail). Mono's TLS
needs TLS 1.0 allowed and OpenSSL's SECLEVEL=0; the certificate (made in FOLDER/../tls at first
start) must be in Mono's trust store: start-standins.sh runs cert-sync on it.
Usage: /usr/bin/python3 stubs/smtp_server.py [FOLDER]
"""
import os, ssl, subprocess, sys, threading, time
from aiosmtpd.controller import Controller
from aiosmtpd.smtp import AuthResult, LoginPassword

folder = os.path.abspath(sys.argv[1] if len(sys.argv) > 1 else "/tmp/eas-standins/mail")
tls = os.path.join(os.path.dirname(folder), "tls")
os.makedirs(folder, exist_ok=True)
os.makedirs(tls, exist_ok=True)
cert, key = os.path.join(tls, "cert.pem"), os.path.join(tls, "key.pem")
if not os.path.exists(cert):
    subprocess.run(["openssl", "req", "-x509", "-newkey", "rsa:2048", "-nodes", "-keyout", key, "-out", cert, "-days", "365",
                    "-subj", "/CN=127.0.0.1", "-addext", "subjectAltName=IP:127.0.0.1"], check=True, capture_output=True)


class Keeper:
    async def handle_DATA(self, server, session, envelope):
        name = os.path.join(folder, "%d.eml" % time.time_ns())
        with open(name, "wb") as f:
            f.write(envelope.original_content or envelope.content)
        return "250 Message accepted"


def login(server, session, envelope, mechanism, auth_data):
    ok = isinstance(auth_data, LoginPassword) and auth_data.login == b"emis@province-schools.example" \
        and auth_data.password == b"YOUR_SMTP_PASSWORD"
    return AuthResult(success=ok)


context = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
context.minimum_version = ssl.TLSVersion.TLSv1
context.set_ciphers("DEFAULT:@SECLEVEL=0")
context.load_cert_chain(cert, key)
controller = Controller(Keeper(), hostname="127.0.0.1", port=587, tls_context=context, require_starttls=True,
                        authenticator=login, auth_required=True)
controller.start()
threading.Event().wait()
