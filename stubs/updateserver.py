#!/usr/bin/env python3
"""Stand-in for the update web server of the main program (003_MP3loaderSpace): UpgradeApp fetches <WebAddress>/version.ini and then
<WebAddress>/InstMP3Loader.exe from a fixed address. This serves the files of FOLDER on 127.0.0.1, by the
last part of the requested path, to requests sent to it as an HTTP proxy (absolute URI) or directly.
Point the program at it with http_proxy=http://127.0.0.1:PORT. Prints the port once it listens.
Usage: python3 updateserver.py FOLDER [PORT]"""
import functools, http.server, os, sys, urllib.parse


class Handler(http.server.SimpleHTTPRequestHandler):
    def translate_path(self, path):
        return os.path.join(self.directory, os.path.basename(urllib.parse.urlsplit(path).path))


server = http.server.ThreadingHTTPServer(
    ("127.0.0.1", int(sys.argv[2]) if len(sys.argv) > 2 else 0),
    functools.partial(Handler, directory=os.path.abspath(sys.argv[1])))
print(server.server_address[1], flush=True)
server.serve_forever()
