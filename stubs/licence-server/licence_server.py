#!/usr/bin/env python3
"""Stand-in for the licence web service validator.asmx (SOAP 'Validate'), run as an HTTP proxy.

It ALWAYS REFUSES: it holds no licences, so every Validate call is answered with a refusal text,
never an activation code. Point TimeSnapper at it with Options -> Proxy: host 127.0.0.1, port PORT
(untick auto-detect). Usage: python3 licence_server.py [PORT]   (default 18081, listens on 127.0.0.1)
"""
import sys
import xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit

NS = 'http://tempuri.org/'
SOAP = 'http://schemas.xmlsoap.org/soap/envelope/'


class Handler(BaseHTTPRequestHandler):
    def do_POST(self):
        body = self.rfile.read(int(self.headers.get('Content-Length', 0)))
        if not urlsplit(self.path).path.lower().endswith('/validator.asmx'):
            return self.send_error(404)
        call = ET.fromstring(body).find('.//{%s}Validate' % NS)
        if call is None:
            return self.send_error(400, 'no Validate call')
        arg = lambda name: call.findtext('{%s}%s' % (NS, name)) or ''
        refusal = ("Unique code '%s' is not registered for %s %s (product %s). "
                   "No activation was issued for '%s'." %
                   (arg('_UniqueCode'), arg('_ProductName'), arg('_Version'), arg('_ProductID'), arg('_PC')))
        self.log_message('refused %s', arg('_UniqueCode'))
        env = ET.Element('{%s}Envelope' % SOAP)
        resp = ET.SubElement(ET.SubElement(env, '{%s}Body' % SOAP), '{%s}ValidateResponse' % NS)
        for name, text in (('ValidateResult', refusal), ('_ValidFrom', arg('_ValidFrom')), ('_ValidUntil', arg('_ValidUntil'))):
            ET.SubElement(resp, '{%s}%s' % (NS, name)).text = text
        data = ET.tostring(env, encoding='utf-8', xml_declaration=True)
        self.send_response(200)
        self.send_header('Content-Type', 'text/xml; charset=utf-8')
        self.send_header('Content-Length', str(len(data)))
        self.end_headers()
        self.wfile.write(data)


if __name__ == '__main__':
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 18081
    print('licence stand-in (always refuses) on 127.0.0.1:%d' % port, flush=True)
    ThreadingHTTPServer(('127.0.0.1', port), Handler).serve_forever()
