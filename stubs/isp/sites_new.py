# Part of the ISP stand-in: the member pages of aaNet, AAPT, AAPT New, EFTel, exetel,
# exetel wireless, Netspace and OntheNet. Each answer carries the figures of that ISP's entry in
# accounts.json, shaped as its fetcher in UA/ parses it; a wrong login gets the ISP's own
# failure answer.
import secrets
from xml.sax.saxutils import escape

SESSIONS = {}  # session cookie -> accounts.json key


def figures(acct):
    return {k: acct.get(k, 0) for k in ("peak_download", "peak_upload", "offpeak_download", "offpeak_upload")}


def valid(accounts, key, user, password):
    acct = accounts.get(key)
    return acct is not None and user == acct.get("username") and password == acct.get("password")


def page(title, body):
    return "<html><head><title>%s</title></head><body>%s</body></html>" % (escape(title), body)


def html(body, headers=None, status=200):
    return (status, "text/html; charset=utf-8", body, headers or [])


def xml(body):
    return (200, "text/xml; charset=utf-8", '<?xml version="1.0" encoding="utf-8"?>\n' + body, [])


def login(req, accounts, key, failure):
    """Form sign-in: a session cookie on success, the ISP's failure page otherwise."""
    if not valid(accounts, key, req.form.get("username"), req.form.get("password")):
        return html(page("Login", "<p class='error'>%s</p><form method='post'>"
                         "<input name='username'><input name='password' type='password'></form>" % failure))
    sid = secrets.token_hex(16)
    SESSIONS[sid] = key
    return html(page("Welcome", "<p>Welcome %s</p>" % escape(req.form["username"])),
                [("Set-Cookie", "sid=%s; path=/" % sid)])


def session(req, key):
    return SESSIONS.get(req.cookies.get("sid")) == key


def aanet_usage(f):
    cells = "".join('<tr><th>%s</th><td id="%s">%s</td></tr>' % (label, cid, f[k]) for label, cid, k in (
        ("Peak download (MB)", "peakdown", "peak_download"), ("Peak upload (MB)", "peakup", "peak_upload"),
        ("Off-peak download (MB)", "offpeakdown", "offpeak_download"), ("Off-peak upload (MB)", "offpeakup", "offpeak_upload")))
    return page("aaNet - Usage", "<table>%s</table>" % cells)


def aaptnew_usage(f):
    rows = "".join("<tr><td>%s</td><td>%s</td></tr>" % (label, f[k]) for label, k in (
        ("Peak Downloads", "peak_download"), ("Peak Uploads", "peak_upload"),
        ("Off Peak Downloads", "offpeak_download"), ("Off Peak Uploads", "offpeak_upload")))
    return page("My AAPT - Usage", "<table><tr><th>Usage</th><th>MB</th></tr>%s</table>" % rows)


def eftel_usage(f):
    lines = "".join("<p>%s <b>%s</b> MB</p>" % (label, f[k]) for label, k in (
        ("Peak download:", "peak_download"), ("Peak upload:", "peak_upload"),
        ("Off-peak download:", "offpeak_download"), ("Off-peak upload:", "offpeak_upload")))
    return page("EFTel Toolbox - Usage", lines)


def onthenet_usage(f):
    cells = "".join('<tr><td>%s</td><td class="%s">%s</td></tr>' % (label, cls, f[k]) for label, cls, k in (
        ("Peak downloads", "peak-down", "peak_download"), ("Peak uploads", "peak-up", "peak_upload"),
        ("Off-peak downloads", "offpeak-down", "offpeak_download"), ("Off-peak uploads", "offpeak-up", "offpeak_upload")))
    return page("OntheNet Members - Usage", "<table>%s</table>" % cells)


def handle(req, accounts):
    host, path = req.host, req.path

    if host == "members.aanet.com.au":
        if path == "/login.php" and req.method == "POST":
            return login(req, accounts, "aanet", "Login incorrect")
        if path == "/usage.php":
            if not session(req, "aanet"):
                return html(page("Login", "<p>Please log in</p>"))
            return html(aanet_usage(figures(accounts["aanet"])))

    if host == "usagemeter.aapt.com.au" and path == "/usage.xml":
        if not valid(accounts, "aapt", req.query.get("username"), req.query.get("password")):
            return xml("<Usage><error>Invalid username or password</error></Usage>")
        f = figures(accounts["aapt"])
        return xml("<Usage><PeakDownload>%s</PeakDownload><PeakUpload>%s</PeakUpload>"
                   "<OffpeakDownload>%s</OffpeakDownload><OffpeakUpload>%s</OffpeakUpload></Usage>"
                   % (f["peak_download"], f["peak_upload"], f["offpeak_download"], f["offpeak_upload"]))

    if host == "myaccount.aapt.com.au":
        if path == "/login.do" and req.method == "POST":
            return login(req, accounts, "aapt new", "The username or password you entered is incorrect.")
        if path == "/usage.do":
            if not session(req, "aapt new"):
                return html(page("Login", "<p>Please log in</p>"))
            return html(aaptnew_usage(figures(accounts["aapt new"])))

    if host == "toolbox.eftel.com.au" and path == "/usage.php" and req.method == "POST":
        if not valid(accounts, "eftel", req.form.get("username"), req.form.get("password")):
            return html(page("EFTel Toolbox", "<p>Authentication failed</p>"))
        return html(eftel_usage(figures(accounts["eftel"])))

    if host == "www.exetel.com.au" and path in ("/members/usagemeter_xml.php", "/members/wireless_usagemeter_xml.php"):
        key = "exetel" if path == "/members/usagemeter_xml.php" else "exetel wireless"
        if not valid(accounts, key, req.query.get("username"), req.query.get("password")):
            return xml("<usage><status>Invalid Login</status></usage>")
        f = figures(accounts[key])
        return xml("<usage><status>OK</status>%s</usage>" % "".join("<%s>%s</%s>" % (k, f[k], k) for k in f))

    if host == "usage.netspace.net.au" and path == "/usage-meter/adslusage" and req.method == "POST":
        if not valid(accounts, "netspace", req.form.get("username"), req.form.get("password")):
            return xml("<UsageMeter><Error>Authentication Failed</Error></UsageMeter>")
        f = figures(accounts["netspace"])
        return xml("<UsageMeter><Account>%s</Account><PeakDownload>%s</PeakDownload><PeakUpload>%s</PeakUpload>"
                   "<OffPeakDownload>%s</OffPeakDownload><OffPeakUpload>%s</OffPeakUpload></UsageMeter>"
                   % (escape(req.form["username"]), f["peak_download"], f["peak_upload"], f["offpeak_download"], f["offpeak_upload"]))

    if host == "members.onthenet.com.au" and path == "/usage/":
        if req.auth is None:
            return html(page("401 Authorization Required", "<h1>Authorization Required</h1>"),
                        [("WWW-Authenticate", 'Basic realm="OntheNet Members"')], 401)
        if not valid(accounts, "onthenet", req.auth[0], req.auth[1]):
            return html(page("Access Denied", "<h1>Access Denied</h1>"))
        return html(onthenet_usage(figures(accounts["onthenet"])))

    return None
