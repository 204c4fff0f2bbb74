#!/usr/bin/env python3
"""Stand-in for the vendor's update service that ObsaRen's AutoUpdate asks (VerActualizacoes, Principal's weekly check).

Answers GET /<product code> (AWW, IWW, MWW, ...) with the version it was started with, as plain text.
Usage: server.py VERSION [PORT]   (PORT defaults to 8765, the address AutoUpdate uses when the
registry value ini_SrvActualizacoes is not set: http://127.0.0.1:8765/)
"""
import sys
from http.server import BaseHTTPRequestHandler, HTTPServer

versao = sys.argv[1]
porta = int(sys.argv[2]) if len(sys.argv) > 2 else 8765


class Servico(BaseHTTPRequestHandler):
    def do_GET(self):
        produto = self.path.strip("/")
        corpo = (versao if produto else "").encode()
        self.send_response(200 if produto else 404)
        self.send_header("Content-Type", "text/plain; charset=utf-8")
        self.send_header("Content-Length", str(len(corpo)))
        self.end_headers()
        self.wfile.write(corpo)


HTTPServer(("127.0.0.1", porta), Servico).serve_forever()
