#!/usr/bin/env python3
"""Stand-in for the public CEP web service that Metodos.ConsultaCEP calls by its fixed address.

It answers web_cep.php?cep=...&formato=xml from the data file ceps.csv beside it. The program is
pointed at it without a code change: Mono's WebRequest honours http_proxy, so with
http_proxy=http://127.0.0.1:PORT every request for that address reaches this server, which reads
only the query of the URL it is asked for.

    python3 stubs/cep/servidor_cep.py PORT
"""
import csv, os, sys
from http.server import BaseHTTPRequestHandler, HTTPServer
from urllib.parse import urlsplit, parse_qs
from xml.sax.saxutils import escape

CAMPOS = ["uf", "cidade", "bairro", "tipo_logradouro", "logradouro"]

def carregar():
    with open(os.path.join(os.path.dirname(os.path.abspath(__file__)), "ceps.csv"), encoding="utf-8") as f:
        return {"".join(c for c in l["cep"] if c.isdigit()): l for l in csv.DictReader(f, delimiter=";")}

CEPS = carregar()

class Consulta(BaseHTTPRequestHandler):
    def do_GET(self):
        url = urlsplit(self.path)
        if not url.path.endswith("web_cep.php"):
            self.send_error(404)
            return
        cep = "".join(c for c in parse_qs(url.query).get("cep", [""])[0] if c.isdigit())
        linha = CEPS.get(cep)
        if linha:
            corpo = "<resultado>1</resultado><resultado_txt>sucesso - cep completo</resultado_txt>"
            corpo += "".join(f"<{c}>{escape(linha[c])}</{c}>" for c in CAMPOS)
        else:
            corpo = "<resultado>0</resultado><resultado_txt>servico indisponivel/cep invalido</resultado_txt>"
        dados = f'<?xml version="1.0" encoding="utf-8"?>\n<webservicecep>{corpo}</webservicecep>'.encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(dados)))
        self.end_headers()
        self.wfile.write(dados)

    def log_message(self, *args):
        pass

if __name__ == "__main__":
    HTTPServer(("127.0.0.1", int(sys.argv[1]) if len(sys.argv) > 1 else 8089), Consulta).serve_forever()
