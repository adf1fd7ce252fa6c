#!/usr/bin/env python3
"""Stand-in for the bug tracker's submit page (scoutSubmit.asp), run as an HTTP proxy.

Stores each report it receives (the posted form fields) as a text file in received/ beside this
file and answers <Success> with the ScoutDefaultMessage it was sent (it keeps no cases with their
own message). https URLs arrive as CONNECT: the tunnel ends here, with a self-signed certificate
for HOST that openssl makes into certs/ at the first start; the client must trust it once
(mono: cert-sync --user certs/HOST.pem). frmBugReport leaves the proxy at the default, so start
TimeSnapper with http_proxy=http://127.0.0.1:PORT.
Usage: python3 bug_tracker.py [PORT [HOST]]   (default 18083 bugs.example, listens on 127.0.0.1)
"""
import datetime
import os
import ssl
import subprocess
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qsl, urlsplit
from xml.sax.saxutils import escape

HERE = os.path.dirname(os.path.abspath(__file__))


class Handler(BaseHTTPRequestHandler):
    def do_CONNECT(self):
        self.send_response(200, 'Connection established')
        self.end_headers()
        ctx = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
        ctx.load_cert_chain(CERT)
        self.connection = ctx.wrap_socket(self.connection, server_side=True)
        self.rfile = self.connection.makefile('rb')
        self.wfile = self.connection.makefile('wb')
        self.close_connection = False  # the next request comes through the tunnel

    def do_POST(self):
        body = self.rfile.read(int(self.headers.get('Content-Length', 0))).decode('utf-8')
        if not urlsplit(self.path).path.lower().endswith('/scoutsubmit.asp'):
            return self.send_error(404)
        fields = dict(parse_qsl(body, keep_blank_values=True))
        os.makedirs(os.path.join(HERE, 'received'), exist_ok=True)
        name = os.path.join(HERE, 'received', datetime.datetime.now().strftime('%Y%m%d-%H%M%S-%f.txt'))
        with open(name, 'w', encoding='utf-8') as f:
            f.write(''.join('[%s]\n%s\n\n' % item for item in fields.items()))
        self.log_message('stored %s', name)
        data = ('<Success>%s</Success>' % escape(fields.get('ScoutDefaultMessage', ''))).encode('utf-8')
        self.send_response(200)
        self.send_header('Content-Type', 'text/xml; charset=utf-8')
        self.send_header('Content-Length', str(len(data)))
        self.end_headers()
        self.wfile.write(data)


if __name__ == '__main__':
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 18083
    host = sys.argv[2] if len(sys.argv) > 2 else 'bugs.example'
    CERT = os.path.join(HERE, 'certs', host + '.pem')
    if not os.path.exists(CERT):
        os.makedirs(os.path.dirname(CERT), exist_ok=True)
        subprocess.run(['openssl', 'req', '-x509', '-newkey', 'rsa:2048', '-nodes', '-days', '365',
                        '-subj', '/CN=' + host, '-addext', 'subjectAltName=DNS:' + host,
                        '-keyout', CERT, '-out', CERT], check=True, capture_output=True)
    print('certificate for %s (trust it once: cert-sync --user %s)' % (host, CERT))
    print('bug tracker stand-in on 127.0.0.1:%d storing into %s' % (port, os.path.join(HERE, 'received')), flush=True)
    ThreadingHTTPServer(('127.0.0.1', port), Handler).serve_forever()
