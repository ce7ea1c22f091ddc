# Part of the ISP stand-in: pages of these ISPs' member sites, rendered from accounts.json in the
# shape each fetcher in UA/ reads them: Adam, Amnet, BettaMomentum, Blitz, Cirrus, ComCen,
# Dodo, G-node, Internode, iiNet. Figures in accounts.json are MB; pages that show GB divide by 1000.
import base64
import datetime
import hashlib
import html
import secrets

# Logged-in sessions by cookie value: {"isp": key, "user": username, ...}
SESSIONS = {}


def handle(req, accounts):
    site = SITES.get(req.host)
    if site is None:
        return None
    return site(req, accounts)


# ---- shared pieces -------------------------------------------------------------------------------

def reply(body, status=200, ctype="text/html; charset=utf-8", headers=None):
    return (status, ctype, body, headers or [])


def not_found():
    return reply("<html><body><h1>Not Found</h1></body></html>", 404)


def fig(acct, key, default=0):
    v = acct.get(key, default)
    try:
        return float(v)
    except (TypeError, ValueError):
        return float(default)


def num(x):
    """A figure as plain text: 1234, 1234.5 (no exponent, no trailing zeros)."""
    s = ("%.6f" % x).rstrip("0").rstrip(".")
    return "0" if s in ("", "-0") else s


def gb(mb):
    return num(mb / 1000.0)


def last_update(acct):
    # Shown as yyyy-MM-dd HH:mm:ss, which CDate / ParseExact read on every culture.
    v = acct.get("last_update")
    if v:
        return str(v)
    return datetime.datetime.now().strftime("%Y-%m-%d %H:%M:%S")


def period(acct):
    """Start and end of the current usage month: rollover_day (1-28) from the account, else 1."""
    day = int(fig(acct, "rollover_day", 1)) or 1
    today = datetime.date.today()
    start = today.replace(day=day)
    if start > today:
        start = (start.replace(day=1) - datetime.timedelta(days=1)).replace(day=day)
    nxt = (start.replace(day=28) + datetime.timedelta(days=4)).replace(day=day)
    return start, nxt - datetime.timedelta(days=1)


def account(accounts, key):
    acct = accounts.get(key)
    return acct if isinstance(acct, dict) else None


def login_ok(acct, user, password):
    return acct is not None and user == acct.get("username") and password == acct.get("password")


def new_session(key, acct, **extra):
    sid = secrets.token_hex(16)
    SESSIONS[sid] = dict(isp=key, user=acct.get("username"), **extra)
    return sid


def session(req, key, cookie):
    s = SESSIONS.get(req.cookies.get(cookie, ""))
    if s is not None and s["isp"] == key:
        return s
    return None


def end_session(req, cookie):
    SESSIONS.pop(req.cookies.get(cookie, ""), None)


def current(accounts, key, s):
    """The account behind a session, only while its username is unchanged."""
    acct = account(accounts, key)
    if s is None or acct is None or acct.get("username") != s["user"]:
        return None
    return acct


def number_for(acct, key):
    """A stable service or login number: the account's own, else one made from the username."""
    if acct.get(key):
        return str(acct[key])
    return str(int(hashlib.sha1(str(acct.get("username")).encode()).hexdigest()[:6], 16) % 900000 + 100000)


def pad_to(text, width):
    return text + " " * max(0, width - len(text))


# ---- Adam: usage.xml behind Basic authentication ------------------------------------------------

def adam(req, accounts):
    if req.path != "/um1.6/usage.xml":
        return not_found()
    acct = account(accounts, "adam")
    if req.auth is None:
        return reply("<html><body>Authorization required</body></html>", 401,
                     headers=[("WWW-Authenticate", 'Basic realm="Adam Members"')])
    if not login_ok(acct, *req.auth):
        return reply("<html><head><title>Login</title></head><body><p>Your login attempt failed. "
                     "Please check your username and password.</p></body></html>")
    total = fig(acct, "peak_download")
    xml = ('<?xml version="1.0" encoding="UTF-8"?>\n'
           "<Response>\n <Customer>\n  <Username>%s</Username>\n  <Account>\n   <Usage>\n"
           "    <LastUpdate>%s</LastUpdate>\n"
           "    <MegabytesDownloadedTotal>%s</MegabytesDownloadedTotal>\n"
           "    <MegabytesUploadedTotal>%s</MegabytesUploadedTotal>\n"
           "    <MegabytesDownloadedExternal>%s</MegabytesDownloadedExternal>\n"
           "    <MegabytesDownloadedLocal>%s</MegabytesDownloadedLocal>\n"
           "    <MegabytesNewsgroupTotal>%s</MegabytesNewsgroupTotal>\n"
           "    <NewsgroupQuota>%s</NewsgroupQuota>\n"
           "   </Usage>\n  </Account>\n </Customer>\n</Response>\n") % (
        html.escape(str(acct.get("username"))), last_update(acct), num(total),
        num(fig(acct, "peak_upload")), num(fig(acct, "external_download")),
        num(total - fig(acct, "external_download")), num(fig(acct, "newsgroup_download")),
        num(fig(acct, "newsgroup_quota", 1000)))
    return reply(xml, ctype="text/xml; charset=utf-8")


# ---- Amnet: ASP.NET login form, usage details page, logoff --------------------------------------

AMNET_ROW = 'border-top:2px solid #000;border-bottom:2px solid #000;'
AMNET_PREFIX = "ctl00$MemberToolsContent$"


def amnet_login_page(viewstate, error=""):
    return ('<html><head><title>Amnet Member Tools - Login</title></head><body>\n'
            '<form name="aspnetForm" method="post" action="ClientLogin.aspx" id="aspnetForm">\n'
            '<input type="hidden" name="__EVENTTARGET" id="__EVENTTARGET" value="" />\n'
            '<input type="hidden" name="__EVENTARGUMENT" id="__EVENTARGUMENT" value="" />\n'
            '<input type="hidden" name="__VIEWSTATE" id="__VIEWSTATE" value="%s" />\n%s'
            'Username <input name="%stxtUsername" type="text" />\n'
            'Password <input name="%stxtPassword" type="password" />\n'
            '<input type="submit" name="%sbtnLogin" value="Login" />\n</form></body></html>') % (
        viewstate, error, AMNET_PREFIX, AMNET_PREFIX, AMNET_PREFIX)


def amnet(req, accounts):
    path = req.path.lower()
    acct = account(accounts, "amnet")
    s = SESSIONS.get(req.cookies.get("ASP.NET_SessionId", ""))
    if path == "/clientlogin.aspx":
        headers = []
        if s is None or s["isp"] != "amnet":
            sid = secrets.token_hex(12)
            s = SESSIONS[sid] = {"isp": "amnet", "user": None}
            headers.append(("Set-Cookie", "ASP.NET_SessionId=%s; path=/; HttpOnly" % sid))
        if req.method == "POST":
            # The form must carry back the view state this session was given.
            if req.form.get("__VIEWSTATE") != s.get("viewstate"):
                return reply("<html><body><h1>Server Error in '/' Application.</h1>"
                             "<p>Validation of viewstate MAC failed.</p></body></html>", 500)
            user = req.form.get(AMNET_PREFIX + "txtUsername", "")
            if login_ok(acct, user, req.form.get(AMNET_PREFIX + "txtPassword", "")):
                s["user"] = user
                return reply("<html><body><h2>Welcome %s</h2><a href=\"DSLUsageDetails.aspx\">"
                             "DSL usage</a> <a href=\"ClientLogoff.aspx\">Log off</a></body></html>"
                             % html.escape(user), headers=headers)
            error = ('<div class="error">The following error(s) occured:<ul><li>Invalid username '
                     'or password</li></ul></div>\n')
        else:
            error = ""
        s["viewstate"] = base64.b64encode(secrets.token_bytes(30) + b"\xfb\xff").decode()
        return reply(amnet_login_page(s["viewstate"], error), headers=headers)
    if path == "/clientlogoff.aspx":
        if s is not None:
            s["user"] = None
        return reply("<html><body>You have been logged off.</body></html>")
    if path == "/dslusagedetails.aspx":
        if s is None or s.get("user") is None or current(accounts, "amnet", s) is None:
            return reply("", 302, headers=[("Location", "/ClientLogin.aspx?ReturnUrl=%2fDSLUsageDetails.aspx")])
        pk, opk = fig(acct, "peak_download"), fig(acct, "offpeak_download")
        pkp, opkp = fig(acct, "peak_peering_download"), fig(acct, "offpeak_peering_download")
        cell = '<td style="%s"><b>%s GB</b></td>'
        summary = '<tr><td>Total usage:</td><td><b>%s GB</b> (peak and off-peak)</td></tr>\n' % gb(pk + opk)
        # Peering comes a good way after the total, past a note, as on the member page.
        note = ('<tr><td colspan="2" class="note">Usage is counted in gigabytes and updated '
                'hourly; peering traffic is counted separately from your plan usage.</td></tr>\n')
        after = summary[len("<tr><td>Total usage:"):] + note
        note = note.replace("</td></tr>\n", " " * max(0, 230 - len(after)) + "</td></tr>\n")
        peering = '<tr><td>Peering usage:</td><td><b>%s GB</b></td></tr>\n' % gb(pkp + opkp)
        allow = "".join('<tr><td>%s</td><td><span id="ctl00_MemberToolsContent_CustomerPlanDetails1_'
                        'allowances_ctl0%d_value">%s</span> GB</td></tr>\n' % (name, i, gb(fig(acct, key)))
                        for i, (name, key) in enumerate([("Peak peering", "peak_peering_limit"),
                                                         ("Peak", "peak_limit"),
                                                         ("Off-peak", "offpeak_limit"),
                                                         ("Off-peak peering", "offpeak_peering_limit")]))
        body = ('<html><head><title>DSL Usage Details</title></head><body>\n'
                '<h2>DSL Usage Details for %s</h2>\n<table>\n%s%s%s</table>\n'
                '<h3>Plan allowances</h3>\n<table>\n%s</table>\n'
                '<h3>This month</h3>\n<table>\n<tr><th>Period</th><th>Peak</th><th>Off-peak</th>'
                '<th>Peak peering</th><th>Off-peak peering</th></tr>\n'
                '<tr><td style="%s">Total</td>%s</tr>\n</table></body></html>') % (
            html.escape(s["user"]), summary, note, peering, allow, AMNET_ROW,
            "".join(cell % (AMNET_ROW, gb(v)) for v in (pk, opk, pkp, opkp)))
        return reply(body)
    return not_found()


# ---- custdata (BettaMomentum, Cirrus): Basic login page, then time blocks -----------------------

def custdata(req, accounts, key, realm):
    acct = account(accounts, key)
    cookie = "custdata"
    s = session(req, key, cookie)
    headers = []
    if current(accounts, key, s) is None:
        # No session yet: the Basic credentials sign on and start one.
        if req.auth is None or not login_ok(acct, *req.auth):
            return reply("<html><body><h1>Authorization Required</h1></body></html>", 401,
                         headers=[("WWW-Authenticate", 'Basic realm="%s"' % realm)])
        sid = new_session(key, acct)
        headers.append(("Set-Cookie", "%s=%s; path=/custdata/" % (cookie, sid)))
    login_id = number_for(acct, "login_id")
    if req.path == "/custdata/login.php3":
        return reply(('<html><head><title>Customer data</title></head><body>\n'
                      '<h2>Customer data for %s</h2>\n<ul>\n'
                      '<li><a href="dialin-usage.php3?login_id=%s">Usage by session</a></li>\n'
                      '<li><a href="time-block-list.php3?login_id=%s">Usage by time block</a></li>\n'
                      '</ul></body></html>') % (html.escape(acct["username"]), login_id, login_id),
                     headers=headers)
    if req.path == "/custdata/time-block-list.php3":
        if req.query.get("login_id") != login_id:
            return reply("<html><body>No such login.</body></html>", headers=headers)
        start, end = period(acct)
        return reply(TIME_BLOCKS[key](acct, start, end), headers=headers)
    return not_found()


def betta_blocks(acct, start, end):
    block = ("<P><B>%s</B><BR>Start of period: %s<BR>End of period: %s<BR>%s MB<BR></P>\n")
    return ("<html><head><title>Time blocks</title></head><body>\n<H2>Usage by time block</H2>\n"
            + block % ("Off-peak (2am - 8am)", start, end, num(fig(acct, "offpeak_download")))
            + block % ("Peak (8am - 2am)", start, end, num(fig(acct, "peak_download")))
            + "</body></html>")


def size_text(mb):
    return (gb(mb) + "&nbsp;GB") if mb >= 1000 else (num(mb) + "&nbsp;MB")


def cirrus_blocks(acct, start, end):
    down, up = fig(acct, "peak_download"), fig(acct, "peak_upload")
    return ("<html><head><title>Time blocks</title></head><body>\n<H2>Usage by time block</H2>\n"
            "<P>Start of period: %s<BR>End of period: %s<BR>Total: %s<BR>(%s down / %s up)<BR></P>\n"
            "</body></html>") % (start, end, size_text(down + up), size_text(down), size_text(up))


TIME_BLOCKS = {"bettamomentum": betta_blocks, "cirrus": cirrus_blocks}


def bettamomentum(req, accounts):
    return custdata(req, accounts, "bettamomentum", "Momentum customer data")


def cirrus(req, accounts):
    return custdata(req, accounts, "cirrus", "Cirrus customer data")


# ---- Blitz: Drupal login, service selection form, usage page ------------------------------------

def blitz(req, accounts):
    acct = account(accounts, "blitz")
    cookie = "SESSblitz"
    s = session(req, "blitz", cookie)
    if req.path == "/user/login" and req.method == "POST":
        if login_ok(acct, req.form.get("edit[name]"), req.form.get("edit[pass]")):
            sid = new_session("blitz", acct, token=secrets.token_hex(16))
            return reply("<html><body><h1>Blitz members</h1><p>Welcome %s</p></body></html>"
                         % html.escape(acct["username"]),
                         headers=[("Set-Cookie", "%s=%s; path=/" % (cookie, sid))])
        return reply('<html><body><div class="messages error">Sorry. Incorrect username or password.'
                     '</div></body></html>')
    if req.path == "/logout":
        end_session(req, cookie)
        return reply("<html><body>Logged out.</body></html>")
    if req.path == "/broadband/custusage":
        if current(accounts, "blitz", s) is None:
            return reply("<html><body><h1>Access denied</h1></body></html>", 403)
        dsl_id = number_for(acct, "dsl_id")
        form = ('<form action="/broadband/custusage" method="post">\n'
                '<select name="edit[dsl_id]" id="edit-dsl_id"><option value="%s">%s</option></select>\n'
                '<input type="hidden" name="edit[token]" value="%s" />\n'
                '<input type="submit" name="op" value="Select" />\n</form>\n') % (
            dsl_id, html.escape(str(acct.get("service_number", dsl_id))), s["token"])
        if req.method != "POST":
            return reply("<html><body><h2>Broadband usage</h2>\n%s</body></html>" % form)
        if req.form.get("edit[token]") != s["token"] or req.form.get("edit[dsl_id]") != dsl_id:
            return reply('<html><body><div class="messages error">Validation error, please try '
                         'again.</div>\n%s</body></html>' % form)
        row = "<tr><td>%s</td><td>%s GB</td></tr>\n"
        body = ('<html><body><h2>Broadband usage</h2>\n%s<table>\n'
                '<tr><td>Last Update Time:</td><td><b>%s</b></td></tr>\n'
                '<tr><td>Monthly Peak Usage:</td><td><b>%s GB</b></td></tr>\n'
                '<tr><td>Monthly Off-Peak Usage:</td><td><b>%s GB</b></td></tr>\n'
                '<tr><td>Usenet News Usage:</td><td>%s GB</td></tr>\n'
                '<tr><td>Usenet News Excess:</td><td>%s GB</td></tr>\n</table>\n'
                '<h3>Unmetered networks</h3>\n<table>\n%s%s%s</table></body></html>') % (
            form, last_update(acct), gb(fig(acct, "peak_download")), gb(fig(acct, "offpeak_download")),
            gb(fig(acct, "news_download")), gb(fig(acct, "news_excess")),
            row % ("PIPE", gb(fig(acct, "pipe_download"))),
            row % ("Koala Gaming Network", gb(fig(acct, "koala_gaming_download"))),
            row % ("Koala VoIP", gb(fig(acct, "koala_voip_download"))))
        return reply(body)
    return not_found()


# ---- ComCen: key=value usage dump, credentials in the query ------------------------------------

def comcen(req, accounts):
    if req.path != "/dump/services.stats.usage.php":
        return not_found()
    acct = account(accounts, "comcen")
    q = req.query
    if not login_ok(acct, q.get("username"), q.get("password")):
        return reply("error=Invalid Username/password\n", ctype="text/plain")
    start, end = period(acct)
    pk, opk = fig(acct, "peak_download"), fig(acct, "offpeak_download")
    pku, opku = fig(acct, "peak_upload"), fig(acct, "offpeak_upload")
    lines = [("usagePeriodStart", start), ("usagePeriodEnd", end),
             ("inboundPeak", num(pk)), ("outboundPeak", num(pku)),
             ("inboundOffPeak", num(opk)), ("outboundOffPeak", num(opku)),
             ("dataLimitTotal", num(fig(acct, "peak_limit") + fig(acct, "offpeak_limit"))),
             ("dataLimitUp", 0), ("dataLimitDown", num(fig(acct, "peak_limit"))),
             ("dataLimitOpUp", 0), ("dataLimitOpDown", num(fig(acct, "offpeak_limit"))),
             ("dataLimitP", num(fig(acct, "peak_limit"))), ("dataLimitOP", num(fig(acct, "offpeak_limit"))),
             ("excessType", acct.get("excess_type", "shaped")), ("excessCost", num(fig(acct, "excess_cost"))),
             ("offPeakPeriodStart", acct.get("offpeak_start", "02:00")),
             ("offPeakPeriodEnd", acct.get("offpeak_end", "08:00")),
             ("lastUpdated", last_update(acct)),
             ("inboundTotal", num(pk + opk)), ("outboundTotal", num(pku + opku))]
    return reply("".join("%s=%s\n" % kv for kv in lines), ctype="text/plain")


# ---- Dodo: login form, usage page, logout ------------------------------------------------------

def dodo(req, accounts):
    path = req.path.lower()
    acct = account(accounts, "dodo")
    cookie = "ASP.NET_SessionId"
    if path == "/dodoaccountmanagement/login/login.aspx":
        if req.method == "POST" and login_ok(acct, req.form.get("txtUserID"), req.form.get("txtUserPWD")):
            sid = new_session("dodo", acct)
            return reply("<html><body><h2>Dodo Account Management</h2><a href=\"../usage.aspx\">Usage"
                         "</a></body></html>", headers=[("Set-Cookie", "%s=%s; path=/" % (cookie, sid))])
        msg = '<span class="error">Login Failed. Please try again.</span>' if req.method == "POST" else ""
        return reply('<html><body><form method="post" action="Login.aspx">%s<input name="txtUserID" />'
                     '<input name="txtUserPWD" type="password" /><input type="image" name="imageField2" />'
                     '</form></body></html>' % msg)
    if path == "/dodoaccountmanagement/login/logout.aspx":
        end_session(req, cookie)
        return reply("<html><body>You have logged out.</body></html>")
    if path == "/dodoaccountmanagement/usage.aspx":
        if current(accounts, "dodo", session(req, "dodo", cookie)) is None:
            return reply("", 302, headers=[("Location", "/DodoAccountManagement/Login/Login.aspx")])
        v = {k: int(round(fig(acct, k))) for k in
             ("peak_download", "peak_upload", "offpeak_download", "offpeak_upload")}
        span = '<span id="_ctl0_lblDSLDaily%s">%s</span>'
        body = ('<html><body><h2>DSL usage (MB)</h2>\n<table>\n'
                '<tr><th></th><th>Download</th><th>Upload</th></tr>\n'
                '<tr><td>Total:</td><td><b>%d</b></td><td><b>%d</b></td></tr>\n</table>\n'
                '<table>\n<tr><th></th><th>Download</th><th>Upload</th><th>Total</th></tr>\n'
                '<tr><td>On peak</td><td>%s</td><td>%s</td><td>%s</td></tr>\n'
                '<tr><td>Off peak</td><td>%s</td><td>%s</td><td>%s</td></tr>\n'
                '</table></body></html>') % (
            v["peak_download"] + v["offpeak_download"], v["peak_upload"] + v["offpeak_upload"],
            span % ("OnPeakDownload", v["peak_download"]), span % ("OnPeakUploaded", v["peak_upload"]),
            span % ("OnPeakTotal", "<b>%d</b>" % (v["peak_download"] + v["peak_upload"])),
            span % ("OffPeakDownLoaded", v["offpeak_download"]), span % ("OffPeakUploaded", v["offpeak_upload"]),
            span % ("OffPeakTotal", "<b>%d</b>" % (v["offpeak_download"] + v["offpeak_upload"])))
        return reply(body)
    return not_found()


# ---- G-node: login, service list, metering page, logout ----------------------------------------

def gnode_size(mb, unit_g_only=False):
    # Shaped plans always show GB; economy plans show M below a gigabyte.
    if unit_g_only or mb >= 1000:
        return gb(mb) + "GB"
    return num(mb) + "MB"


def gnode(req, accounts):
    path = req.path.lower()
    acct = account(accounts, "g-node")
    cookie = "ASPSESSIONIDGNODE"
    s = session(req, "g-node", cookie)
    if path == "/login.asp" and req.method == "POST":
        if login_ok(acct, req.form.get("username"), req.form.get("password")):
            sid = new_session("g-node", acct)
            return reply("<html><body><h2>Welcome</h2><a href=\"services.asp\">My services</a>"
                         "</body></html>", headers=[("Set-Cookie", "%s=%s; path=/" % (cookie, sid))])
        return reply("<html><body><p class=\"error\">Incorrect username or password</p></body></html>")
    if path == "/logout.asp":
        end_session(req, cookie)
        return reply("<html><body>Logged out</body></html>")
    if path in ("/services.asp", "/metering.asp") and current(accounts, "g-node", s) is None:
        return reply("", 302, headers=[("Location", "/login.asp")])
    record_id = number_for(acct, "record_id")
    plan = str(acct.get("plan", "G-Shaped 25GB"))
    if path == "/services.asp":
        return reply(('<html><body><h2>My services</h2>\n<table><tr><td>Broadband<br>'
                      '<b>Plan:</b>%s<br><a href="metering.asp?recordID=%s">Usage meter</a>'
                      '</td></tr></table></body></html>') % (html.escape(plan), record_id))
    if path == "/metering.asp":
        if req.query.get("recordID") != record_id:
            return reply("<html><body>No such service.</body></html>")
        pk, opk, up = fig(acct, "peak_download"), fig(acct, "offpeak_download"), fig(acct, "peak_upload")
        # Columns: uploaded, then downloaded in a wider cell.
        row = ('<tr><td>%s</td><td align="right">%s</td>'
               '<td class="downloaded" width="90" align="right">%s</td></tr>\n')
        if plan.lower().startswith("g"):
            table = (row % ("On Net (Unmetered):", gnode_size(0, True), gnode_size(opk, True))
                     + row % ("<b>Off Net (Metered / Shaped):</b>", "<b>%s</b>" % gnode_size(up, True),
                              "<b>%s</b>" % gnode_size(pk, True))
                     + row % ("All Traffic:", gnode_size(up, True), gnode_size(pk + opk, True)))
        else:
            table = row % ("Monthly Total:", gnode_size(up), gnode_size(pk))
        return reply('<html><body><h2>Usage meter</h2>\n<table>\n<tr><th>Traffic</th><th>Uploaded</th>'
                     '<th>Downloaded</th></tr>\n%s</table></body></html>' % table)
    return not_found()


# ---- Internode: PADSL usage API ----------------------------------------------------------------

def internode(req, accounts):
    if req.path != "/cgi-bin/padsl-usage":
        return not_found()
    acct = account(accounts, "internode")
    f = req.form if req.method == "POST" else req.query
    if not login_ok(acct, f.get("username"), f.get("password")):
        return reply("Authentication failed", ctype="text/plain")
    start, end = period(acct)
    # usage, quota, rollover date, excess charge per MB
    return reply("%s %s %s %s\n" % (num(fig(acct, "peak_download")), num(fig(acct, "quota")),
                                    (end + datetime.timedelta(days=1)).strftime("%Y%m%d"),
                                    num(fig(acct, "excess_rate"))), ctype="text/plain")


# ---- iiNet: volume usage page ------------------------------------------------------------------

def iinet(req, accounts):
    if req.path != "/cgi-bin/new/volume_usage_xml.cgi":
        return not_found()
    acct = account(accounts, "iinet")
    q = req.query
    if q.get("action") != "login" or not login_ok(acct, q.get("username"), q.get("password")):
        return reply("<html><body><h1>XML Parsing Error: no element found</h1>"
                     "<p>Login failed for this username and password.</p></body></html>")
    split = acct.get("peak_offpeak_plan", True)
    cols = ["Peak", "Off-peak", "Freezone"] if split else ["Non-free", "Freezone"]
    vals = [fig(acct, "peak_download")] + ([fig(acct, "offpeak_download")] if split else []) \
        + [fig(acct, "freezone_download")]
    # The figures' cells start no nearer than 40, 55 and 110 characters after the Total label.
    row = "</TD>"
    for col, v in zip((40, 55, 110), vals):
        row = pad_to(row + "<TD ALIGN=RIGHT>", col) + "<B>%s</B></TD>" % num(v)
    start, end = period(acct)
    body = ("<HTML><BODY>\n<H2>Volume usage for %s, %s to %s</H2>\n<TABLE>\n<TR><TD></TD>%s</TR>\n"
            "<TR><TD><B>Total</B>%s</TR>\n</TABLE></BODY></HTML>\n") % (
        html.escape(acct["username"]), start, end, "".join("<TD>%s</TD>" % c for c in cols), row)
    return reply(body)


SITES = {
    "members.adam.com.au": adam,
    "myaccount.amnet.com.au": amnet,
    "tarka.momentuminternet.com.au": bettamomentum,
    "members.blitzip.com.au": blitz,
    "cms.cirruscomms.com.au": cirrus,
    "lounge.comcen.com.au": comcen,
    "secure.dodo.com.au": dodo,
    "www.g-node.com.au": gnode,
    "customer-webtools-api.internode.on.net": internode,
    "toolbox.iinet.net.au": iinet,
}
