#!/usr/bin/env python3
"""Stand-in for the FODM server that checkServerHost and Progress ask: serves fodm.html and icao.html
from this folder, and FODM32.zip and FODM64.zip, zipped at start from client/ (#BITS# in a file
becomes 32 or 64). Bound to 127.0.0.1 on the port given as the first argument (default 8080)."""
import functools, http.server, os, sys, tempfile, zipfile

here = os.path.dirname(os.path.abspath(__file__))
root = tempfile.mkdtemp(prefix="fodm-server-")
for page in ("fodm.html", "icao.html"):
    with open(os.path.join(here, page), "rb") as src, open(os.path.join(root, page), "wb") as dst:
        dst.write(src.read())
for bits in ("32", "64"):
    with zipfile.ZipFile(os.path.join(root, "FODM%s.zip" % bits), "w") as archive:
        for name in sorted(os.listdir(os.path.join(here, "client"))):
            with open(os.path.join(here, "client", name)) as f:
                archive.writestr(name, f.read().replace("#BITS#", bits))
port = int(sys.argv[1]) if len(sys.argv) > 1 else 8080
handler = functools.partial(http.server.SimpleHTTPRequestHandler, directory=root)
print("FODM stand-in server on 127.0.0.1:%d" % port, flush=True)
http.server.ThreadingHTTPServer(("127.0.0.1", port), handler).serve_forever()
