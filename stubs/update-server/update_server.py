#!/usr/bin/env python3
"""Stand-in for the update server (https://vendor.example/Downloads/...), run as an HTTP proxy.

Serves the files of this folder by name: versions2.xml (read by VersionChecker.CheckNow) and the
setup file it names (TimeSnapperSetup.exe, if one is placed here). An optional VERSION argument
overrides the product's currentVersion in the served versions2.xml (2.0.0.0 = same as the program,
2.0.0.1 = newer). Point TimeSnapper at it with Options -> Proxy: host 127.0.0.1, port PORT.
https URLs arrive as CONNECT: the tunnel ends here, with a self-signed certificate for vendor.example
that openssl makes into certs/ at the first start; the client must trust it once
(mono: cert-sync --user certs/vendor.example.pem).
Usage: python3 update_server.py [PORT [VERSION]]   (default 18082, listens on 127.0.0.1)
"""
import os
import ssl
import subprocess
import sys
import xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit

HERE = os.path.dirname(os.path.abspath(__file__))
VERSION = sys.argv[2] if len(sys.argv) > 2 else None
CERT = os.path.join(HERE, 'certs', 'vendor.example.pem')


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

    def do_GET(self):
        name = os.path.basename(urlsplit(self.path).path)
        path = os.path.join(HERE, name)
        if not name or not os.path.isfile(path):
            return self.send_error(404)
        if name == 'versions2.xml' and VERSION:
            doc = ET.parse(path)
            for product in doc.iterfind('products/product'):
                product.set('currentVersion', VERSION)
            data = ET.tostring(doc.getroot(), encoding='utf-8', xml_declaration=True)
        else:
            with open(path, 'rb') as f:
                data = f.read()
        self.send_response(200)
        self.send_header('Content-Type', 'text/xml' if name.endswith('.xml') else 'application/octet-stream')
        self.send_header('Content-Length', str(len(data)))
        self.end_headers()
        self.wfile.write(data)


if __name__ == '__main__':
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 18082
    if not os.path.exists(CERT):
        os.makedirs(os.path.dirname(CERT), exist_ok=True)
        subprocess.run(['openssl', 'req', '-x509', '-newkey', 'rsa:2048', '-nodes', '-days', '365',
                        '-subj', '/CN=vendor.example', '-addext', 'subjectAltName=DNS:vendor.example',
                        '-keyout', CERT, '-out', CERT], check=True, capture_output=True)
    print('certificate for vendor.example (trust it once: cert-sync --user %s)' % CERT)
    print('update stand-in on 127.0.0.1:%d serving %s' % (port, HERE), flush=True)
    ThreadingHTTPServer(('127.0.0.1', port), Handler).serve_forever()
