"""ISP stand-in pages: the update site (version.txt, new.txt, download.htm on any host named
usageagent.*, from accounts.json "update": {"version", "new"}) and a web-image site (a solid-colour
PNG for any path on accounts.json "webimage": {"host", "colour", "width", "height"}; ?w=&h= in the
URL override the size)."""
import html
import struct
import zlib


def png(width, height, rgb):
    def chunk(kind, data):
        return struct.pack(">I", len(data)) + kind + data + \
            struct.pack(">I", zlib.crc32(kind + data) & 0xFFFFFFFF)
    row = b"\x00" + bytes(rgb) * width
    return (b"\x89PNG\r\n\x1a\n"
            + chunk(b"IHDR", struct.pack(">IIBBBBB", width, height, 8, 2, 0, 0, 0))
            + chunk(b"IDAT", zlib.compress(row * height, 9))
            + chunk(b"IEND", b""))


def handle(req, accounts):
    update = accounts.get("update", {})
    if req.host.startswith("usageagent."):
        if req.path == "/version.txt":
            return 200, "text/plain", update.get("version", ""), []
        if req.path == "/new.txt":
            return 200, "text/plain", update.get("new", ""), []
        if req.path in ("/", "/download.htm"):
            page = ("<html><head><title>Usage Agent download</title></head><body>"
                    "<h1>Usage Agent %s</h1><pre>%s</pre></body></html>"
                    % (html.escape(update.get("version", "")), html.escape(update.get("new", ""))))
            return 200, "text/html", page, []
    image = accounts.get("webimage", {})
    if req.host == image.get("host", "").lower():
        width = int(req.query.get("w") or image.get("width", 320))
        height = int(req.query.get("h") or image.get("height", 240))
        colour = image.get("colour", "#336699").lstrip("#")
        rgb = [int(colour[i:i + 2], 16) for i in (0, 2, 4)]
        return 200, "image/png", png(width, height, rgb), []
    return None
