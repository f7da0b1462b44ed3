#!/usr/bin/env python3
"""Stand-in for the AvailableVersions web service: SOAP 1.1 LatestVersion(applicationName).

Answers from a versions file (each line: product name, a space, its version) and with a SOAP
fault for a name the file does not hold.
Usage: server.py [versions file] [port]  (defaults: versions.txt beside this file, 62516)
"""
import os, sys
from http.server import BaseHTTPRequestHandler, HTTPServer
from xml.etree import ElementTree
from xml.sax.saxutils import escape

SERVICE_NAMESPACE = "http://tempuri.org/"
ENVELOPE = ('<?xml version="1.0" encoding="utf-8"?><soap:Envelope xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/">'
            '<soap:Body>%s</soap:Body></soap:Envelope>')


def read_versions(path):
    versions = {}
    with open(path, encoding="utf-8") as f:
        for line in f:
            if line.strip():
                name, version = line.strip().rsplit(None, 1)
                versions[name] = version
    return versions


class Handler(BaseHTTPRequestHandler):
    def do_POST(self):
        if self.path.lower() != "/availableversions.asmx":
            self.send_error(404)
            return
        request = ElementTree.fromstring(self.rfile.read(int(self.headers["Content-Length"])))
        name = request.findtext(".//{%s}applicationName" % SERVICE_NAMESPACE)
        version = read_versions(self.server.versions_file).get(name)
        if version is None:
            status, body = 500, ('<soap:Fault><faultcode>soap:Client</faultcode><faultstring>No version is known for %s'
                                 '</faultstring></soap:Fault>' % escape(str(name)))
        else:
            status, body = 200, ('<LatestVersionResponse xmlns="%s"><LatestVersionResult>%s</LatestVersionResult>'
                                 '</LatestVersionResponse>' % (SERVICE_NAMESPACE, escape(version)))
        data = (ENVELOPE % body).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)


if __name__ == "__main__":
    here = os.path.dirname(os.path.abspath(__file__))
    server = HTTPServer(("127.0.0.1", int(sys.argv[2]) if len(sys.argv) > 2 else 62516), Handler)
    server.versions_file = sys.argv[1] if len(sys.argv) > 1 else os.path.join(here, "versions.txt")
    server.serve_forever()
