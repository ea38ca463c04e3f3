#!/usr/bin/env python3
"""Stand-in for the reporting-models web server; not the real server.

A small HTTP server bound to 127.0.0.1 that answers proxy-style requests
("GET http://reporting-models.example/2016/... HTTP/1.1") from the files under
stubs/www/<host>/<path>, and 404 for anything else. The explorer reaches it through
the http_proxy setting: http_proxy=http://127.0.0.1:PORT.

Usage: python3 stubs/server.py [PORT]   (default 8765)
"""
import http.server
import os
import sys
import urllib.parse

ROOT = os.path.join(os.path.dirname(os.path.abspath(__file__)), 'www')


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        url = urllib.parse.urlsplit(self.path)
        host = url.hostname or self.headers.get('Host', '').split(':')[0]
        path = os.path.join(ROOT, host, urllib.parse.unquote(url.path).lstrip('/'))
        if not os.path.isfile(path):
            self.send_error(404)
            return
        with open(path, 'rb') as f:
            body = f.read()
        self.send_response(200)
        self.send_header('Content-Type', 'text/xml')
        self.send_header('Content-Length', str(len(body)))
        self.end_headers()
        self.wfile.write(body)


port = int(sys.argv[1]) if len(sys.argv) > 1 else 8765
http.server.ThreadingHTTPServer(('127.0.0.1', port), Handler).serve_forever()
