#!/usr/bin/python3
"""Stand-in for the servers that webxml talks to and that can't be had here.

- The three SOAP services (RPC/encoded SOAP 1.1) on http://127.0.0.1:8088:
  /ftpserver.php      opergrupo(autentica, gxml, narq): the FTP setup of the company in <xcnpj>
  /ftpinfo.php        operinfo(autentica, folder, name): the size of that file on the FTP server
  /websv/cliinfo.php  opercliinfo(cnpj, gxml, narq): the licence server; it always refuses ("9")
- An FTP server on 127.0.0.1:2121 (Debian's python3-pyftpdlib), one folder per company.

The companies come from empresas.txt beside this file. Usage: servers.py FTP_ROOT
"""
import os, re, sys, threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from xml.etree import ElementTree
from xml.sax.saxutils import escape
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

HTTP_PORT, FTP_PORT = 8088, 2121
ROOT = os.path.abspath(sys.argv[1])
SOAP = "http://schemas.xmlsoap.org/soap/envelope/"

with open(os.path.join(os.path.dirname(os.path.abspath(__file__)), "empresas.txt")) as f:
    EMPRESAS = {l.split(";")[0]: l.strip().split(";") for l in f if l.strip() and not l.startswith("#")}


def encript(texto):
    """The password as funcoes.Encript(texto, 1) gives it: reversed, each code plus the length."""
    return "".join(chr(ord(c) + len(texto)) for c in reversed(texto))


def opergrupo(autentica, gxml, narq):
    achado = re.search(r"<xcnpj>(.*?)</xcnpj>", gxml or "")
    empresa = EMPRESAS.get(achado.group(1).strip()) if achado else None
    if not empresa:
        return ""
    cnpj, ident, login, senha = empresa
    partes = [("pasta", cnpj), ("url", "ftp://127.0.0.1:%d" % FTP_PORT), ("login", login),
              ("senha", encript(senha)), ("cnpj", cnpj), ("id", ident)]
    return "<cadastro>" + "".join("<%s>%s</%s>" % (n, escape(v), n) for n, v in partes) + "</cadastro>"


def operinfo(autentica, pasta, nome):
    caminho = os.path.join(ROOT, pasta or "", nome or "")
    return str(os.path.getsize(caminho)) if os.path.isfile(caminho) else ""


def opercliinfo(cnpj, gxml, narq):
    return "9"


METODOS = {"opergrupo": opergrupo, "operinfo": operinfo, "opercliinfo": opercliinfo}


class Soap(BaseHTTPRequestHandler):
    def do_POST(self):
        corpo = self.rfile.read(int(self.headers.get("Content-Length", 0)))
        chamada = ElementTree.fromstring(corpo).find("{%s}Body" % SOAP)[0]
        espaco, metodo = chamada.tag[1:].split("}") if chamada.tag.startswith("{") else ("", chamada.tag)
        resposta = METODOS[metodo](*[a.text or "" for a in chamada])
        xml = ('<?xml version="1.0" encoding="utf-8"?><soap:Envelope xmlns:soap="%s" '
               'xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance" xmlns:xsd="http://www.w3.org/2001/XMLSchema">'
               '<soap:Body><r:%sResponse xmlns:r="%s"><return xsi:type="xsd:string">%s</return></r:%sResponse>'
               '</soap:Body></soap:Envelope>' % (SOAP, metodo, espaco, escape(resposta), metodo)).encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(xml)))
        self.end_headers()
        self.wfile.write(xml)


def main():
    autorizador = DummyAuthorizer()
    for cnpj, ident, login, senha in EMPRESAS.values():
        os.makedirs(os.path.join(ROOT, cnpj), exist_ok=True)
        autorizador.add_user(login, senha, ROOT, perm="elradfmw")
    FTPHandler.authorizer = autorizador
    ftp = FTPServer(("127.0.0.1", FTP_PORT), FTPHandler)
    threading.Thread(target=ftp.serve_forever, daemon=True).start()
    ThreadingHTTPServer(("127.0.0.1", HTTP_PORT), Soap).serve_forever()


if __name__ == "__main__":
    main()
