# Part of the ISP stand-in: pages of these ISPs' member sites (iSage, Optus, Primus, Soul, Spin,
# SuperNerd, TPG, Webshield, Westnet) and BigPond's sign-on and usage pages, rendered from the
# account's figures in accounts.json in the shape each fetcher reads them.
import datetime
import hashlib
import urllib.parse


def _page(body, title="Members", headers=None):
    html = "<html><head><title>%s</title></head><body>%s</body></html>" % (title, body)
    return (200, "text/html", html, headers or [])


def _redirect(url, headers=None):
    return (302, "text/html", "", [("Location", url)] + (headers or []))


def _mb(value):
    return ("%.2f" % float(value or 0)).rstrip("0").rstrip(".")


def _token(acc):
    # Session cookie value: stands for the account while its name and password are unchanged.
    return hashlib.sha1(("%s:%s" % (acc.get("username"), acc.get("password"))).encode()).hexdigest()


def _signed_in(req, acc, name):
    return acc is not None and req.cookies.get(name) == _token(acc)


def _match(acc, user, password):
    return acc is not None and user is not None and user.lower() == str(acc.get("username", "")).lower() \
        and password == acc.get("password")


def _cycle(acc, today=None):
    """Start and end of the usage period that holds today, from the account's rollover_day."""
    today = today or datetime.date.today()
    day = min(int(acc.get("rollover_day", 1)), 28)
    start = today.replace(day=day)
    if start > today:
        start = (start.replace(day=1) - datetime.timedelta(days=1)).replace(day=day)
    nxt = (start.replace(day=1) + datetime.timedelta(days=32)).replace(day=day)
    return start, nxt - datetime.timedelta(days=1)


def _d(date):
    return date.strftime("%d %b %Y")


# ---------------------------------------------------------------- iSage
def isage(req, accounts):
    acc = accounts.get("isage")
    if req.path == "/members/logout.php":
        return _page("Logged out", headers=[("Set-Cookie", "isage_sid=; path=/")])
    if req.path != "/members/index.php":
        return None
    if req.method == "POST" and "user_name" in req.form:
        if _match(acc, req.form.get("user_name"), req.form.get("password")):
            return _redirect("https://www.isage.net.au/members/index.php",
                             [("Set-Cookie", "isage_sid=%s; path=/" % _token(acc))])
        return _page("<p>Login incorrect.</p><p>Enter your account number and password</p>")
    if not _signed_in(req, acc, "isage_sid"):
        return _page("<form method=post><p>Enter your account number and password</p></form>")
    uid = str(acc.get("service_id", "1"))
    if req.method == "POST" and req.form.get("mode") == "dsl_usage":
        if req.form.get("u_uid") != uid:
            return _page("<p>No such service</p>")
        return _page("<table><tr><td>Peak Incoming Data:</td><td> %s MB</td></tr>"
                     "<tr><td>Peak Outgoing Data:</td><td> %s MB</td></tr>"
                     "<tr><td>Off-Peak Incoming:</td><td> %s MB</td></tr>"
                     "<tr><td>Off-Peak Outgoing:</td><td> %s MB</td></tr></table>"
                     % (_mb(acc.get("peak_download")), _mb(acc.get("peak_upload")),
                        _mb(acc.get("offpeak_download")), _mb(acc.get("offpeak_upload"))), "Usage Report")
    if req.query.get("cmd") == "services":
        return _page('<table><tr><td>%s</td><td><a href="index.php?cmd=services&mode=dsl_usage&u_uid=%s">'
                     'ADSL usage</a></td></tr></table>' % (acc.get("plan", "ADSL"), uid), "Services")
    return _page('<p>Welcome %s</p><a href="index.php?cmd=services">Services</a>' % acc["username"])


# ---------------------------------------------------------------- Optus
def optus(req, accounts):
    acc = accounts.get("optus")
    if req.host == "idp.optusnet.com.au" and req.path == "/idp/optus/Authn/Service/ISP":
        user = acc and str(acc.get("username", "")).lower().replace("@optusnet.com.au", "")
        if req.method == "POST" and acc and req.form.get("j_username") == user \
                and req.form.get("j_password") == acc.get("password"):
            return _redirect("https://memberservices.optuszoo.com.au/Shibboleth.sso/SAML/POST?ticket=" + _token(acc))
        return _page("<p class='error'>Invalid username or password</p>", "Optus Login")
    if req.host != "memberservices.optuszoo.com.au":
        return None
    if req.path == "/Shibboleth.sso/SAML/POST":
        if acc and req.query.get("ticket") == _token(acc):
            return _redirect("https://memberservices.optuszoo.com.au/myusage/",
                             [("Set-Cookie", "zoo_session=%s; path=/" % _token(acc))])
        return _page("<p>Invalid username or password</p>", "Optus Login")
    if req.path.rstrip("/") != "/myusage":
        return None
    if not _signed_in(req, acc, "zoo_session"):
        return _redirect("https://idp.optusnet.com.au/idp/optus/Authn/Service/ISP")
    plan = acc.get("plan", "Fusion")
    updated = datetime.datetime.now().strftime("%d %b %y %I:%M%p")
    if "Fusion" in plan or "GB monthly data usage" in plan or ("'yes'" in plan and plan != "'yes' Power"):
        # One upload cell, then one download cell.
        cells = ("<tr><th>Used</th><td headers='planDataU'>%s</td><td headers='planDataU'>%s</td></tr>"
                 % (_mb(acc.get("peak_upload")), _mb(acc.get("peak_download"))))
    else:
        # Peak and off-peak plans: allowance, upload, then peak download; off-peak download apart.
        cells = ("<tr><th>Peak</th><td headers='planDataU'>%s</td><td headers='planDataU'>%s</td>"
                 "<td headers='planDataU'>%s</td></tr><tr><th>Off-peak</th><td headers='yesDataU'>%s</td></tr>"
                 % (_mb(acc.get("peak_limit")), _mb(acc.get("peak_upload")), _mb(acc.get("peak_download")),
                    _mb(acc.get("offpeak_download"))))
    return _page("<table><tr><th>Current Plan:</th><td><i>%s</i></td></tr>"
                 "<tr><th>Last Update:</th><td >%s  AET</td></tr></table><table>%s</table>"
                 % (plan, updated, cells), "My Usage")


# ---------------------------------------------------------------- Primus
def primus(req, accounts):
    if req.host != "toolbox.iprimus.com.au":
        return None
    acc = accounts.get("primus")
    login = ('<H3>Login</H3><form method="post" action="verifpwd.asp"><input name="Username">'
             '<input name="password" type="password"></form>')
    if req.path == "/formslogin.asp":
        return _page(login, "Toolbox", [("Set-Cookie", "ASPSESSIONIDPRIMUS=toolbox; path=/")])
    if req.path == "/logout.asp":
        return _page("Logged out", "Toolbox", [("Set-Cookie", "toolbox=; path=/")])
    if req.path == "/verifpwd.asp":
        if _match(acc, req.form.get("Username"), req.form.get("password")):
            return _page('<a href="UsageOverall.asp">Proceed</a>', "Toolbox",
                         [("Set-Cookie", "toolbox=%s; path=/" % _token(acc))])
        return _page("<p>Invalid username or password</p>" + login, "Toolbox")
    if req.path != "/UsageOverall.asp":
        return None
    if not _signed_in(req, acc, "toolbox"):
        return _page(login, "Toolbox")
    start, end = _cycle(acc)
    prev_start, _ = _cycle(acc, start - datetime.timedelta(days=1))
    body = ""
    # Newest period first; each block is closed by the input that follows its table.
    for s, e, up, down in ((start, end, acc.get("peak_upload"), acc.get("peak_download")),
                           (prev_start, start - datetime.timedelta(days=1), 0, 0)):
        body += ('<b>Period from %s, %s to %s, %s</b><table><tr><td class="clsTableBody">12:00am - 11:59pm&nbsp;</td>'
                 '<td class="clsTableBody">%s MB</td><td class="clsTableBody">%s MB</td></tr></table>'
                 '<input name="period" type="hidden" value="%s">'
                 % (s.strftime("%A"), _d(s), e.strftime("%A"), _d(e), _mb(up), _mb(down), s.isoformat()))
    return _page(body, "Usage Overall")


# ---------------------------------------------------------------- Soul
def soul(req, accounts):
    if req.host != "service.mysoul.com.au" or req.path != "/selfservice.cgi":
        return None
    acc = accounts.get("soul")
    user = req.query.get("username", "")
    if acc is None or user.lower() != str(acc.get("username", "")).lower():
        return _page("<p>User not found</p>", "Self Service")
    if req.query.get("password") != acc.get("password"):
        return _page("<p>Incorrect password</p>", "Self Service")
    today = datetime.date.today()
    last = today.replace(day=1) - datetime.timedelta(days=1)
    # Newest month first: the current month's row is followed by another row.
    rows = "".join("<TR><TD>%s</TD><TD><B>%s</B></TD><TD><B>%s</B></TD><TD><B>%s</B></TD><TD><B>%s</B></TD></TR>"
                   % ((m.strftime("%b %Y"),) + tuple(figs)) for m, figs in (
                       (today, (_mb(acc.get(k)) for k in ("peak_upload", "peak_download", "offpeak_upload", "offpeak_download"))),
                       (last, ("0", "0", "0", "0"))))
    return _page("<TABLE><TR><TH>Month</TH><TH>Peak Up</TH><TH>Peak Down</TH><TH>Off-peak Up</TH>"
                 "<TH>Off-peak Down</TH></TR>%s</TABLE>" % rows, "Usage")


# ---------------------------------------------------------------- Spin
def spin(req, accounts):
    if req.host != "my.spin.net.au" or req.path != "/dump/services.stats.usage.php":
        return None
    acc = accounts.get("spin")
    if not _match(acc, req.query.get("username"), req.query.get("password")):
        return (200, "text/plain", "error=Invalid Username/password\n", [])
    start, end = _cycle(acc)
    fields = [("usagePeriodStart", start.isoformat()), ("usagePeriodEnd", end.isoformat()),
              ("inboundPeak", _mb(acc.get("peak_download"))), ("outboundPeak", _mb(acc.get("peak_upload"))),
              ("inboundOffPeak", _mb(acc.get("offpeak_download"))), ("outboundOffPeak", _mb(acc.get("offpeak_upload"))),
              ("inboundTotal", _mb(float(acc.get("peak_download", 0)) + float(acc.get("offpeak_download", 0)))),
              ("outboundTotal", _mb(float(acc.get("peak_upload", 0)) + float(acc.get("offpeak_upload", 0)))),
              ("dataLimitTotal", int(acc.get("peak_limit", 0)) + int(acc.get("offpeak_limit", 0))),
              ("dataLimitUp", 0), ("dataLimitDown", 0), ("dataLimitOpUp", 0), ("dataLimitOpDown", 0),
              ("dataLimitP", int(acc.get("peak_limit", 0))), ("dataLimitOP", int(acc.get("offpeak_limit", 0))),
              ("excessType", "shaped"), ("excessCost", 0), ("offPeakPeriodStart", "02:00"),
              ("offPeakPeriodEnd", "08:00"),
              ("lastUpdated", datetime.datetime.now().strftime("%Y-%m-%d %H:%M:%S"))]
    return (200, "text/plain", "".join("%s=%s\n" % f for f in fields), [])


# ---------------------------------------------------------------- SuperNerd
def supernerd(req, accounts):
    if req.host != "www.supernerd.com.au" or req.path != "/index2.cfm":
        return None
    acc = accounts.get("supernerd")
    page = req.query.get("page")
    if page == "log_out":
        return _page("Logged out", "SuperNerd", [("Set-Cookie", "nerd_sid=; path=/")])
    if req.method == "POST" and page is None:
        if _match(acc, req.form.get("username"), req.form.get("password")):
            return _page("<p>Welcome %s</p>" % acc["username"], "SuperNerd Members",
                         [("Set-Cookie", "nerd_sid=%s; path=/" % _token(acc))])
        return _page("<h3>Error Message</h3><p>Your username or password is incorrect.</p>", "SuperNerd Members")
    if page != "members_usage":
        return None
    if not _signed_in(req, acc, "nerd_sid"):
        return _page("<h3>Error Message</h3><p>Please log in.</p>", "SuperNerd Members")
    rgid = str(acc.get("service_id", "1"))
    if req.method == "POST":
        if req.form.get("selected_rgid") != rgid:
            return _page("<p>No usage for this service.</p>", "Usage")
        return _page("<p>Usage from %s/%s/%s to %s/%s/%s</p><p>Total Usage: %s MB</p>"
                     % (req.form.get("start_day"), req.form.get("start_month"), req.form.get("start_year"),
                        req.form.get("end_day"), req.form.get("end_month"), req.form.get("end_year"),
                        "{:,.2f}".format(float(acc.get("peak_download", 0)))), "Usage")
    return _page('<form method="post"><select name="selected_rgid" id="rgid"><option value="0">Dial-up %s</option>'
                 '<option value="%s">ADSL %s</option></select></form>'
                 % (acc["username"], rgid, acc.get("plan", "")), "Usage")


# ---------------------------------------------------------------- TPG
def tpg(req, accounts):
    if req.host != "cyberstore.tpg.com.au" or req.path != "/your_account/index.php":
        return None
    acc = accounts.get("tpg")
    function = req.query.get("function")
    if function == "logout":
        return _page("Logged out", "TPG", [("Set-Cookie", "tpg_sid=; path=/")])
    if req.method == "POST":
        if _match(acc, req.form.get("check_username"), req.form.get("password")):
            return _page("<p>Your Account</p>", "TPG", [("Set-Cookie", "tpg_sid=%s; path=/" % _token(acc))])
        return _page("<p>Invalid username or customer ID or password</p>", "TPG")
    if function == "checkaccountusage" and _signed_in(req, acc, "tpg_sid"):
        return _page("<p>Peak Download used: %s MB</p><p>Off-Peak Download used: %s MB</p>"
                     % (_mb(acc.get("peak_download")), _mb(acc.get("offpeak_download"))), "TPG")
    return _page("<form method=post>Username <input name=check_username></form>", "TPG")


# ---------------------------------------------------------------- Webshield
def webshield(req, accounts):
    if req.host != "custusage.webshield.net.au" or req.path != "/":
        return None
    acc = accounts.get("webshield")
    if not _match(acc, req.query.get("username"), req.query.get("password")):
        return (200, "text/plain", "Incorrect UserName or Password\n", [])
    return (200, "text/plain", "'%s','%s','%s','%s'\n" % (acc["username"], _mb(acc.get("peak_upload")),
                                                        _mb(acc.get("peak_download")), datetime.date.today()), [])


# ---------------------------------------------------------------- Westnet
def westnet(req, accounts):
    if req.host != "secure1.wn.com.au" or \
            "/".join(p for p in req.path.split("/") if p) != "webservices/customer/ADSLUsage/adslxmlusage.asmx/getUsage":
        return None
    acc = accounts.get("westnet")
    ns = 'xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance" xmlns="http://www.westnet.com.au/"'
    if not _match(acc, req.query.get("username"), req.query.get("password")):
        xml = '<ADSLUsage %s><peakused xsi:nil="true" /><offpeakused xsi:nil="true" /></ADSLUsage>' % ns
    else:
        xml = ("<ADSLUsage %s><peakused>%s</peakused><offpeakused>%s</offpeakused><peakquota>%s</peakquota>"
               "<offpeakquota>%s</offpeakquota></ADSLUsage>"
               % (ns, "{:,}".format(float(acc.get("peak_download", 0))), "{:,}".format(float(acc.get("offpeak_download", 0))),
                  acc.get("peak_limit", 0), acc.get("offpeak_limit", 0)))
    return (200, "text/xml", '<?xml version="1.0" encoding="utf-8"?>\n' + xml, [])


# ---------------------------------------------------------------- BigPond (Telstra)
BIGPOND_USAGE = "https://my.bigpond.com/mybigpond/myaccount/myusage/default.do"


def _bigpond_signon_page(goto=BIGPOND_USAGE, message=""):
    return _page('%s<form method="post" action="https://signon.bigpond.com/login"><input name="username">'
                 '<input name="password" type="password"><input type="hidden" name="goto" value="%s"></form>'
                 % (message, goto), "LOG INTO BIGPOND")


def bigpond(req, accounts):
    acc = accounts.get("telstra")
    if req.host == "signon.bigpond.com" and req.path == "/login":
        goto = req.form.get("goto") or req.query.get("goto") or BIGPOND_USAGE
        if req.method == "POST":
            if _match(acc, req.form.get("username"), req.form.get("password")):
                return _redirect(goto, [("Set-Cookie", "bpsession=%s; Domain=.bigpond.com; path=/" % _token(acc))])
            return _bigpond_signon_page(goto, "<p>Your username or password is incorrect.</p>")
        return _bigpond_signon_page(goto)
    if req.host != "my.bigpond.com" or not req.path.startswith("/mybigpond/myaccount/myusage/"):
        return None
    url = "https://my.bigpond.com" + req.path
    if not _signed_in(req, acc, "bpsession"):
        return _redirect("https://signon.bigpond.com/login?goto=" + urllib.parse.quote(url, safe=""))
    start, end = _cycle(acc)
    down, up = float(acc.get("peak_download", 0)), float(acc.get("peak_upload", 0))
    used = "{:,.2f}".format(down + up)
    allowance = float(acc.get("allowance", 0))
    period = '<td colspan="2" style="vertical-align:bottom">%s - %s</td>' % (_d(start), _d(end))
    if req.path == "/mybigpond/myaccount/myusage/default.do":
        return _page('<table><tr><td>Account ID</td><td width="60%%">%s</td></tr>'
                     '<tr><td>Account holder</td><td width="100%%">%s</td></tr>'
                     '<tr><td>Plan</td><td width="40%%" valign="top" nowrap="nowrap">%s</td>'
                     '<td width="40%%" valign="top" nowrap="nowrap">$%s monthly</td></tr>'
                     '<tr><td>Monthly usage allowance</td><td valign="top" colspan="2" nowrap="nowrap">%g GB</td></tr>'
                     '<tr><td>Current bill period</td>%s</tr>'
                     '<tr><td>Current usage</td><td colspan="2" style="vertical-align:bottom"><strong>%sMB</strong></td></tr>'
                     '<tr><td>Last updated</td><td colspan="2" style="vertical-align:bottom">%s</td></tr>'
                     '<tr><td>Usage speed</td><td colspan="2" style="vertical-align:bottom">%s</td></tr></table>'
                     % (acc.get("account_number", ""), acc.get("account_holder", acc["username"]), acc.get("plan", ""),
                        acc.get("monthly_fee", "0.00"), allowance / 1000, period, used,
                        datetime.datetime.now().strftime("%d %b %Y %H:%M"),
                        "Shaped to 64kbps" if down + up > allowance else "Normal speed"), "My Usage")
    if req.path == "/mybigpond/myaccount/myusage/monthly/default.do":
        # Row cells: free, downloaded, uploaded, total, over the allowance (MB).
        over = max(0.0, down + up - allowance)
        cells = "".join('<td align="right">%s</td>' % "{:,.2f}".format(v) for v in (0, down, up, down + up, over))
        return _page('<table><tr><th>Current Plan</th><td>%s</td></tr>'
                     '<tr><th>Monthly Plan Allowance</th><td>%s MB</td></tr>'
                     '<tr><th>Current Bill Period</th>%s</tr>'
                     '<tr><th>Current Account Usage</th><td><strong>%s MB</strong></td></tr></table>'
                     '<table><tr><th>Date</th><th>Free</th><th>Downloaded</th><th>Uploaded</th><th>Total</th><th>Over</th></tr>'
                     '<tr><td><a href="../daily/default.do?date=%s">%s</a></td>%s</tr></table>'
                     % (acc.get("plan", ""), "{:,.0f}".format(allowance), period, used,
                        start.isoformat(), _d(start), cells), "Monthly Usage")
    if req.path == "/mybigpond/myaccount/myusage/daily/default.do":
        cells = "".join('<td align="right">%s</td>' % "{:,.2f}".format(float(acc.get(k, 0)))
                        for k in ("peak_download", "peak_upload", "offpeak_download", "offpeak_upload"))
        return _page('<table><tr><td nowrap="nowrap">Date</td></tr>'
                     '<tr><td nowrap="nowrap"><strong>Total</strong></td>%s</tr></table><br />'
                     '<br /><br /><br /><h5>Usage Help</h5><br />' % cells, "Daily Usage")
    return None


_HOSTS = {"www.isage.net.au": isage, "idp.optusnet.com.au": optus, "memberservices.optuszoo.com.au": optus,
          "toolbox.iprimus.com.au": primus, "service.mysoul.com.au": soul, "my.spin.net.au": spin,
          "www.supernerd.com.au": supernerd, "cyberstore.tpg.com.au": tpg,
          "custusage.webshield.net.au": webshield, "secure1.wn.com.au": westnet,
          "signon.bigpond.com": bigpond, "my.bigpond.com": bigpond}


def handle(req, accounts):
    site = _HOSTS.get(req.host)
    return site(req, accounts) if site else None
