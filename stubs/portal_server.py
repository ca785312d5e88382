#!/usr/bin/env python3
"""STAND-IN for the department's portal web server: a plain file server for FOLDER (default
/tmp/eas-standins/portal), which holds EMISPortal/EOVersion.txt and EMISPortal/SASAMS.txt.

It listens on 127.0.0.1:8080 and is reached as an HTTP proxy: with http_proxy=http://127.0.0.1:8080
a request for http://www.portal.example/EMISPortal/EOVersion.txt (or any host) is answered from
FOLDER/EMISPortal/EOVersion.txt.
Usage: /usr/bin/python3 stubs/portal_server.py [FOLDER]
"""
import functools, http.server, os, sys, urllib.parse

folder = os.path.abspath(sys.argv[1] if len(sys.argv) > 1 else "/tmp/eas-standins/portal")
os.makedirs(os.path.join(folder, "EMISPortal"), exist_ok=True)


class Handler(http.server.SimpleHTTPRequestHandler):
    def translate_path(self, path):
        return super().translate_path(urllib.parse.urlsplit(path).path)


http.server.ThreadingHTTPServer(("127.0.0.1", 8080), functools.partial(Handler, directory=folder)).serve_forever()
