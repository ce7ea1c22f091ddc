/*
 * Signs in to the usage site through a BigPondSMLogin, fetches its usage-meter, monthly and daily
 * HTML pages, and turns that stored HTML into account, plan, bill-period, usage and shaping
 * figures exposed as properties. A download (DownloadUsage, the threaded DownloadUsageSidebar, or
 * BrowseToPage) has to succeed first: each clears downloadStatus when it starts and sets it only
 * on success, and every scraping getter begins by throwing UsageNotDownloadedException while it is
 * false. The getters cut values out of the stored strings with Utils.substring and
 * Utils.substringArray using fixed tag markers, so the results follow the page markup exactly.
 * TimedPlan and WirelessGPlan choose the markers and the unit, megabytes or seconds. Many getters
 * swallow parse failures and return 0, empty text or DateTime.MinValue instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace BigPondUsage
{
    /// <summary>
    /// An object for downloading and reading BigPond Internet Usage from <see cref="https://my.bigpond.com/mybigpond/myaccount/myusage/default.do"/>.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    public class Usage
   {
        // False until DownloadUsage() or BrowseToPage(string url) is called.
        private bool downloadStatus;
        // BigPondSMLogin object used for logging into BigPond.
        private BigPondSMLogin login;
      
        // To store downloaded HTML.
        private string dailyHtml = "";
        /// <summary>
        /// Usage-meter page; the account, plan, allowance, bill-period, current-usage and delay
        /// getters parse this string, and the login checks test its title.
        /// </summary>
        private string myUsageHtml = "";
        /// <summary>
        /// Monthly page; MonthlyUsageHistory parses it into rows, and the CurrentDownloadedUsage,
        /// CurrentUploadedUsage, CurrentOverUsage and CurrentFreeUsage getters read the first of
        /// those rows.
        /// </summary>
        private string monthlyHtml = "";
        /// <summary>
        /// Receives every page BrowseToPage fetches for an address other than the usage-meter page;
        /// no getter parses it, only GetHtml returns it.
        /// </summary>
        private string browseToHtml = "";

        // Username and password.
        private string username = "";
        /// <summary>
        /// Both credentials start empty and reach the site only when a BigPondSMLogin is built from
        /// them; ToString prints a mask in place of the password.
        /// </summary>
        private string password = "";


        /// <summary>
        /// Create a new BigPondUsage.Usage object.
        /// </summary>
        public Usage()
        {
        }
        /// <summary>
        /// Create a new BigPondUsage.Usage object.
        /// </summary>
        /// <param name="userName">Telstra Bigpond username</param>
        /// <param name="password">Bigpond password</param>
        public Usage(string userName, string password)
        {
            // Only the fields are set; no login object is built and nothing is fetched until a
            // proxy method or a download runs.
            username = userName;
            this.password = password;
        }

        /// <summary>
        /// Sets the proxy to use when connecting to BigPond.
        /// </summary>
        /// <param name="hostName">The IP address or DNS name of the proxy server.</param>
        /// <param name="port">The port number that the proxy server monitors. The valid range is 0 to 65535.</param>
        public void SetProxy(string hostName, int port)
        {
            // The login object is created on first use with the current credentials, and made
            // anew when UserName or Password changes.
            if (login == null)
            {
                login = new BigPondSMLogin(username, password);
            }

            // The same login object serves every later download and browse, so a proxy set here
            // applies to all of them until DisableProxy or another proxy call replaces it.
            login.useProxy = true;
            // A new WebProxy replaces any earlier one, so proxy credentials given to
            // SetProxyWithAuth before this call are dropped.
            login.proxy = new System.Net.WebProxy(hostName, port);
        }
        /// <summary>
        /// Sets the proxy to use when connecting to BigPond.
        /// </summary>
        /// <param name="hostName">The IP address or DNS name of the proxy server.</param>
        /// <param name="port">The port number that the proxy server monitors. The valid range is 0 to 65535.</param>
        /// <param name="proxyUserName">Proxy username</param>
        /// <param name="proxyPassword">Proxy password</param>
        public void SetProxyWithAuth(string hostName, int port, string proxyUserName, string proxyPassword)
        {
            // Built lazily as in SetProxy, so a proxy with credentials can be configured before
            // the first download.
            if (login == null)
            {
                login = new BigPondSMLogin(username, password);
            }

            login.useProxy = true;
            login.proxy = new System.Net.WebProxy(hostName, port);
            // The credentials belong to this WebProxy object alone; the UserName and Password
            // setters carry the same object over to a rebuilt login, so they survive a change of
            // site credentials.
            login.proxy.Credentials = new System.Net.NetworkCredential(proxyUserName, proxyPassword);
        }
        /// <summary>
        /// Disables the proxy set with SetProxy() or SetProxyWithAuth()
        /// </summary>
        public void DisableProxy()
        {
            if (login == null)
            {
                // Built even though a proxy is being removed, so that later downloads find the
                // login object already in its no-proxy state.
                login = new BigPondSMLogin(username, password);
            }

            // The proxy object is discarded, not kept for re-enabling; calling SetProxy or
            // SetProxyWithAuth again is the only way back to a proxy.
            login.proxy = null;
            login.useProxy = false;
        }

        /// <summary>
        /// Downloads the BigPond usage page.
        /// </summary>
        public void DownloadUsage()
        {
            // Cleared before fetching so that when getPages or the title check throws,
            // DownloadStatus stays false and the getters refuse to parse whatever the fields now
            // hold.
            this.downloadStatus = false;
            if (this.login == null)
            {
                // The login object is kept between downloads, so proxy settings made earlier are
                // used here.
                login = new BigPondSMLogin(this.username, this.password);
            }
            try
            {
                // The result is read by position: index 0 into myUsageHtml, 1 into monthlyHtml, 2
                // into dailyHtml. An array with fewer than three entries throws
                // IndexOutOfRangeException, which the catch below wraps like any other failure.
                string[] pageHtml = login.getPages();

                myUsageHtml = pageHtml[0]; 
                monthlyHtml = pageHtml[1];
                dailyHtml = pageHtml[2];

                // Check if login successfull
                if (Utils.substring(myUsageHtml, "<title>", "</title>") == "LOG INTO BIGPOND")
                {
                    // Either login-page title means the credentials were refused. The exception
                    // does not leave the method as thrown, because the catch below wraps it.
                    throw new UserNamePasswordException(Properties.Resources.UserNamePasswordExceptionString1);
                }
                else if (Utils.substring(myUsageHtml, "<title>", "</title>") == "Telstra BigPond")
                {
                    // Matched against the whole title text, so a page whose title only contains
                    // these words does not count as a failed login.
                    throw new UserNamePasswordException(Properties.Resources.UserNamePasswordExceptionString1);
                }
            }
            catch (Exception ex)
            {
                // Every failure, from the network, from getPages or from the title check above,
                // reaches the caller as UsageDownloadException: the resource text followed by the
                // original message, with the original as InnerException. A caller that must tell a
                // refused password from a network fault has to inspect InnerException.
                throw new UsageDownloadException(Properties.Resources.UsageDownloadExceptionString1 + ex.Message, ex);
            }
            // Reached only when all three pages were stored and neither login title was found on
            // the usage-meter page.
            this.downloadStatus = true; 
        }

        /// <summary>
        /// Background download threw BigPond.
        /// </summary>
        public void DownloadUsageSidebar()
        {
            // Runs SideBarDownload on a new thread and returns at once; that method raises nothing
            // to the caller, so polling DownloadStatus is the only way to learn the outcome.
            System.Threading.Thread bgCheck = new System.Threading.Thread(SideBarDownload);
            bgCheck.Name = "BigPondUsage DownloadUsage()";
            // No join or callback follows. A new Thread is a foreground thread unless IsBackground
            // is set, so the process keeps running until the download ends.
            bgCheck.Start();          
        }

        // Silent download if network unavaliable
        private void SideBarDownload()
        {
            // Same steps as DownloadUsage, but with no wrapping: failures are swallowed, and
            // downloadStatus staying false is the only sign of them.
            this.downloadStatus = false;
            if (this.login == null)
            {
                login = new BigPondSMLogin(this.username, this.password);
            }

            try
            {
                // Only UserNamePasswordException, UsageDownloadException and WebException are
                // caught below; any other exception type raised in this block leaves the method
                // unhandled on this thread.
                string[] pageHtml = login.getPages();

                myUsageHtml = pageHtml[0];  // get my usage html
                monthlyHtml = pageHtml[1];  // get monthly usage html

                // All three pages are stored before the title check, so after a refused login the
                // HTML fields hold the login response while downloadStatus stays false.
                dailyHtml = pageHtml[2];

                // Check if login successfull
                if (Utils.substring(myUsageHtml, "<title>", "</title>") == "LOG INTO BIGPOND")
                {
                    // Thrown only to jump to the empty catch below and so skip setting the success
                    // flag.
                    throw new UserNamePasswordException(Properties.Resources.UserNamePasswordExceptionString1);
                }
                else if (Utils.substring(myUsageHtml, "<title>", "</title>") == "Telstra BigPond")
                {
                    throw new UserNamePasswordException(Properties.Resources.UserNamePasswordExceptionString1);
                }

                // if we get this far assume success
                this.downloadStatus = true; 
            }
            catch (UserNamePasswordException)
            {

            }
            catch (UsageDownloadException)
            {

            }
            catch (System.Net.WebException)
            {

            }
        }

        /// <summary>
        /// Downloads a new BigPond HTML page.
        /// </summary>
        /// <param name="url">Either "myusage" for Usage Meter page, "monthly" for billing cycle usage page or "daily" for daily page or the URL to download</param>
        public void BrowseToPage(string url)
        {
            // The three keywords are matched exactly and case-sensitively and map to the fixed
            // usage-meter, monthly and daily addresses; any other text is treated as an absolute
            // address.
            if (url == "myusage")
            {
                BrowseToPage(new Uri("https://my.bigpond.com/mybigpond/myaccount/myusage/default.do"));
            }
            else if (url == "monthly")
            {
                BrowseToPage(new Uri("https://my.bigpond.com/mybigpond/myaccount/myusage/monthly/default.do"));
            }
            else if (url == "daily")
            {
                BrowseToPage(new Uri("https://my.bigpond.com/mybigpond/myaccount/myusage/daily/default.do"));
            }
            else
            {
                // Not inside a try, so text that is not an absolute URI reaches the caller as
                // UriFormatException rather than UsageDownloadException, and downloadStatus keeps
                // its previous value because nothing was fetched.
                BrowseToPage(new Uri(url));
            }
        }

        // Browse to a page. can be passed a url as string or uri
        private void BrowseToPage(Uri url)
        {
            // Cleared first, as in DownloadUsage, so a failed fetch leaves the getters refusing to
            // parse.
            this.downloadStatus = false;
            if (this.login == null)
            {
                // Same lazy creation as the other entry points, so browsing before any download
                // still signs in with the stored credentials and proxy.
                login = new BigPondSMLogin(this.username, this.password);
            }

            try
            {                
                // The daily page is compared on the part of the address before ".do", so a daily
                // address with a query string still updates dailyHtml; the monthly and usage-meter
                // pages need the exact address.
                if (Utils.substring(url.AbsoluteUri, "", ".do") == "https://my.bigpond.com/mybigpond/myaccount/myusage/daily/default")
                {
                    dailyHtml = this.login.browseTo(url.AbsoluteUri);
                }
                if (url.AbsoluteUri == "https://my.bigpond.com/mybigpond/myaccount/myusage/monthly/default.do")
                {
                    monthlyHtml = this.login.browseTo(url.AbsoluteUri);
                }
                // This if/else alone chooses between myUsageHtml and browseToHtml; the two ifs
                // above are separate statements, so every address other than the usage-meter page
                // reaches the else, daily and monthly addresses included.
                if (url.AbsoluteUri == "https://my.bigpond.com/mybigpond/myaccount/myusage/default.do")
                {
                    myUsageHtml = this.login.browseTo(url.AbsoluteUri);
                }
                else
                {   
                    browseToHtml = this.login.browseTo(url.AbsoluteUri);
                }

                // Check if login successfull, on the page just fetched
                string pageHtml = url.AbsoluteUri == "https://my.bigpond.com/mybigpond/myaccount/myusage/default.do" ? myUsageHtml : browseToHtml;
                // The title is checked after the page has been stored, so a refused login still
                // overwrites the stored HTML, though downloadStatus stays false.
                if (Utils.substring(pageHtml, "<title>", "</title>") == "LOG INTO BIGPOND")
                {
                    throw new UserNamePasswordException(Properties.Resources.UserNamePasswordExceptionString1);
                }
                else if (Utils.substring(pageHtml, "<title>", "</title>") == "Telstra BigPond")
                {
                    throw new UserNamePasswordException(Properties.Resources.UserNamePasswordExceptionString1);
                }
            }
           catch (Exception ex)
            {
                // Wrapped in the same way as DownloadUsage, so callers handle a single exception
                // type for both entry points.
                throw new UsageDownloadException(Properties.Resources.UsageDownloadExceptionString1 + ex.Message, ex);
            }

            // Set after fetching any page at all, so after browsing to some other address the
            // getters parse whatever the three page fields hold at that moment.
            this.downloadStatus = true; 
        }

        /// <summary>
        /// Gets the BigPond HTML after DownloadPage() has been called.
        /// </summary>
        /// <returns>Array of HTML - [0]=Usage Meter [1]=Monthly Usage [2]=Daily Usage [3]=BrowseToHtml - if missing html = ""</returns>
        public string[] GetHtml()
        {
            // A new array on each call, always in the order usage meter, monthly, daily, browsed;
            // pages never fetched are the empty strings the fields start with. DownloadStatus is
            // not checked here.
            string[] html = { this.myUsageHtml, this.monthlyHtml, this.dailyHtml, this.browseToHtml };
            return html;
        }

        #region Properties
        /// <summary>
        /// Gets or sets the Bigpond user name
        /// </summary>
        public string UserName
        {
            get 
            {
                return username;
            }
            set
            {
                // Without a login object only the field changes; the first download or proxy call
                // then builds one from the new value.
                username = value;
                // An earlier login signs on again with the new credentials, keeping its proxy.
                if (login != null) login = new BigPondSMLogin(username, password) { useProxy = login.useProxy, proxy = login.proxy };
            }
        }
        /// <summary>
        /// Gets or sets the Bigpond password 
        /// </summary>
        public string Password
        {
            get
            {
                return password;
            }
            set
            {
                password = value;
                // Same rebuild as in UserName: the new login copies useProxy and proxy from the
                // old one, so proxy settings survive a password change while the old login object
                // is dropped.
                if (login != null) login = new BigPondSMLogin(username, password) { useProxy = login.useProxy, proxy = login.proxy };
            }
        }


        /// <summary>
        /// Gets whether the usage page has been downloaded or not.
        /// </summary>
        public bool DownloadStatus
        {
            get
            {
                // Reflects the latest download or browse: false from the start of an attempt until
                // it succeeds, so it also reads false while the DownloadUsageSidebar thread is
                // still working.
                return downloadStatus;
            }
        }

        // Usage Meter
        /// <summary>
        /// Gets the Account ID description from BigPond.
        /// </summary>
        public string AccountNumber
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
                // No parsing or fallback: whatever Utils.substring returns for the first 60%-wide
                // cell of the usage-meter page is returned as it is.
                return Utils.substring(myUsageHtml, "<td width=\"60%\">", "</td>");
            }
        }

        /// <summary>
        /// Gets the account plan desctiption.
        /// </summary>
        public string Plan
        {
            get
            {
                string returnString = "";

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
                    // Takes the first match of the 40%-wide top-aligned cell; MonthlyPlanFee and
                    // MonthlyPlanFeePeriod read a cell with the same attributes whose text starts
                    // with a dollar sign. With no match, index 0 throws
                    // ArgumentOutOfRangeException, caught below to give empty text.
                    returnString = Utils.substringArray(myUsageHtml, "<td width=\"40%\" valign=\"top\" nowrap=\"nowrap\">", "</td>")[0];
                }
                catch (ArgumentOutOfRangeException) { }

                return returnString;
            }
        }

        /// <summary>
        /// Gets if this is a timed plan or not.
        /// </summary>
        public bool TimedPlan
        {
            get
            {
                bool measureInTime = false;
                
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                // Usage allowance description.  Contains ## hours per
                if (this.UsageAllowanceDescription.Contains("hours per month"))
                {
                    // Decided by text alone: the allowance cell must contain the exact lower-case
                    // phrase "hours per month"; any other wording counts as a data plan. Several
                    // getters switch their unit from megabytes to seconds on this value.
                    measureInTime = true;
                }

                return measureInTime;
            }
        }


        /// <summary>
        /// Gets if this is a Wireless G or Wireless Super G plan or not.
        /// </summary>
        public bool WirelessGPlan
        {
            get
            {
                bool ret = false;

                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                // Test if plan description contains Wireless Super G or Wireless G
                if (this.Plan.Contains("Wireless Super G"))
                {
                    // Either phrase gives true. Plan is rebuilt from the usage-meter HTML on each
                    // access, and empty Plan text gives false.
                    ret = true;
                }
                else if (this.Plan.Contains("Wireless G"))
                {
                    ret = true;
                }
                else
                {
                    ret = false;
                }

                return ret;
            }
        }


        /// <summary>
        /// Gets the usage allowance description.  e.g. Monthly usage allowance.
        /// </summary>
        public string UsageAllowanceDescription
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                // The same cell that TimedPlan searches and UsageAllowance parses, so a change to
                // this marker affects all three.
                return Utils.substring(myUsageHtml, "<td valign=\"top\" colspan=\"2\" nowrap=\"nowrap\">", "</td>");
            }
        }
        /// <summary>
        /// Gets the usage allowance of the plan in MB.
        /// </summary>
        public double UsageAllowance
        {
            get
            {
                double returnData = 0;

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                    // The unit of the result depends on the plan: megabytes for data plans,
                    // seconds for timed plans.
                    if (!TimedPlan)
                    {
                        // The number is the text between the cell marker and "GB": a cell reading
                        // "25GB ..." gives 25, which the else branch below multiplies to 25 × 1000
                        // = 25000, so one GB counts as 1000 MB.
                        string usageAllowance = Utils.substring(myUsageHtml, "<td valign=\"top\" colspan=\"2\" nowrap=\"nowrap\">", "GB");

                        // if null try MB
                        if (String.IsNullOrEmpty(usageAllowance))
                        {
                            usageAllowance = Utils.substring(myUsageHtml, "<td valign=\"top\" colspan=\"2\" nowrap=\"nowrap\">", "MB");
                            returnData = Convert.ToDouble(usageAllowance, new System.Globalization.NumberFormatInfo());  
                        }
                        else
                        {
                            returnData = Convert.ToDouble(usageAllowance, new System.Globalization.NumberFormatInfo()) * 1000;
                        }
                    }
                    else
                    {
                        // is timed plan, caculate different
                        string usageAllowance = Utils.substring(myUsageHtml, "<td valign=\"top\" colspan=\"2\" nowrap=\"nowrap\">", " hour");

                        // Allowance in hours times 3600: "50 hours per month" gives 50 × 3600 =
                        // 180000 seconds. With no " hour" text the result stays 0.
                        if (!String.IsNullOrEmpty(usageAllowance))
                        {
                            usageAllowance = Utils.substring(myUsageHtml, "<td valign=\"top\" colspan=\"2\" nowrap=\"nowrap\">", " hour");
                            returnData = Convert.ToDouble(usageAllowance, new System.Globalization.NumberFormatInfo()) * 3600;
                        }
                    }
                }
                catch (FormatException)
                {
                }

                return returnData;

            }
        }

        /// <summary>
        /// Gets the monthly access fee charged by BigPond.
        /// </summary>
        public double MonthlyPlanFee
        {
            get
            {
                double returnData = 0;

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
                    // The text between the dollar sign and " monthly</td>": a cell reading "$29.95
                    // monthly" gives 29.95. A new NumberFormatInfo carries culture-independent
                    // settings, so "." is the decimal point whatever the machine culture;
                    // non-numeric text gives 0.
                    string accessFee = Utils.substring(myUsageHtml, "<td width=\"40%\" valign=\"top\" nowrap=\"nowrap\">$", " monthly</td>");
                    returnData = Convert.ToDouble(accessFee, new System.Globalization.NumberFormatInfo());
                }
                catch (FormatException)
                {
                }
                return returnData;
            }
        }

        /// <summary>
        /// Gets the monthly access fee period.
        /// </summary>
        public string MonthlyPlanFeePeriod
        {
            get
            {
                // Here the download check sits outside the try, so it is thrown whatever the catch
                // below handles.
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                string returnString = "";

                try
                {
                    // Reads up to "</td>" rather than " monthly", keeping the period word: "$29.95
                    // monthly" yields "29.95 monthly".
                    string monthlyFee = Utils.substring(myUsageHtml, "<td width=\"40%\" valign=\"top\" nowrap=\"nowrap\">$", "</td>");
                    // A count of 2 splits only at the first space, so a period of several words
                    // stays whole in splitString[1].
                    string[] splitString = monthlyFee.Split(new char[] { ' ' }, 2);
                    string firstLetter = splitString[1].Substring(0, 1);
                    // The first letter is upper-cased with the current culture and the rest kept:
                    // "monthly" becomes "Monthly".
                    returnString = firstLetter.ToUpper(System.Globalization.CultureInfo.CurrentCulture) + splitString[1].Remove(0, 1);
                }
                catch (ArgumentOutOfRangeException) { }

                return returnString;
            }
        }

        /// <summary>
        /// Gets the username of Account holder.
        /// </summary>
        public string Accountholder
        {
            get
            {
                string returnString = "";

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
                    // First 100%-wide cell; when none exists the caught
                    // ArgumentOutOfRangeException gives empty text.
                    returnString = Utils.substringArray(myUsageHtml, "<td width=\"100%\">", "</td>")[0];
                }
                catch (ArgumentOutOfRangeException) { }

                return returnString;
            }
        }

        /// <summary>
        /// Gets The current billing period (at bigpond)
        /// </summary>
        public System.Collections.ObjectModel.Collection<DateTime> BillPeriod
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                System.Collections.ObjectModel.Collection<DateTime> billPeriod = new System.Collections.ObjectModel.Collection<DateTime>();
                // Index 0 holds the start and index 1 the end. Each is parsed on its own, so
                // either can be DateTime.MinValue while the other is a real date.
                billPeriod.Add(this.BillPeriodStart);
                billPeriod.Add(this.BillPeriodEnd);

                return billPeriod;
            }
        }

        /// <summary>
        /// Gets the current billing period plain text.
        /// </summary>
        public string BillPeriodString
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
                // The first cell with this bottom-aligned marker holds the period text;
                // BillPeriodStart and BillPeriodEnd split this same text at " - ".
                return Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\">", "</td>");
            }

        }

        /// <summary>
        /// Gets the start date of the BigPond billing cycle.
        /// </summary>
        public DateTime BillPeriodStart
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                DateTime returnDate = new DateTime();

                try
                {
                    // Everything before " -" is taken as the start date.
                    string dateString = Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\">", " -");
                    // Parsed with the current culture, so day and month order follows the machine
                    // settings; text that fails to parse leaves DateTime.MinValue.
                    returnDate = Convert.ToDateTime(dateString, System.Globalization.CultureInfo.CurrentCulture);
                }
                catch (FormatException){ }

                return returnDate;
            }
        }

        /// <summary>
        /// Gets the end date of the BigPond billing cycle.
        /// </summary>
        public DateTime BillPeriodEnd
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
                DateTime returnDate = new DateTime();

                try
                {
                    string billPeriod = Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\">", "</td>");
                    // An empty end marker is passed so that the text after " - " is taken as the
                    // end date; it is parsed under the same culture rules as the start.
                    string dateString = Utils.substring(billPeriod, " - ", "");
                    returnDate = Convert.ToDateTime(dateString, System.Globalization.CultureInfo.CurrentCulture);
                }
                catch (FormatException) { }

                return returnDate;
            }
        }
        /// <summary>
        /// Gets the amount of that has been downloaded and uploaded in this billing cycle so far.
        /// </summary>
        public double CurrentUsage
        {
            get
            {
                double usage = 0;

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                    if (!TimedPlan)
                    {
                        // Data plans show the figure in bold before "MB" in a bottom-aligned cell;
                        // thousands commas are stripped next, so "1,234.5" parses as 1234.5.
                        string usageText = Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\"><strong>", "MB</strong></td>");

                        usageText = usageText.Replace(",", "");

                        usage = Convert.ToDouble(usageText, new System.Globalization.NumberFormatInfo());
                    }
                    else
                    {
                        // is timed plan, calculate differently
                        if (String.IsNullOrEmpty(Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\"><strong>", " Hour")))
                        {
                            // no hours, maybe minutes, then seconds
                            if (String.IsNullOrEmpty(Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\"><strong>", " Min")))
                            {
                                // Neither " Hour" nor " Min" was found, so the text before " Sec"
                                // is used with colons removed: "00:45" becomes "0045", which
                                // parses as 45 seconds.
                                string secondsText = Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\"><strong>", " Sec");
                                secondsText = secondsText.Replace(":", "");
                                usage = Convert.ToDouble(secondsText, new System.Globalization.NumberFormatInfo());
                            }
                            else
                            {
                                string minutesText = Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\"><strong>", " Min");
                                char[] charSeparators = new char[] { ':' };
                                // A limit of 3 keeps any further colons inside the last part.
                                string[] splitString = minutesText.Split(charSeparators, 3);

                                // in minutes there is a bug at bigpond where the number is output as 005:00 or 02:01
                                if (splitString.Length == 2)
                                {
                                    // Two parts are minutes and seconds: "02:01" gives 2 × 60 + 1
                                    // = 121 seconds, and "005:00" gives 5 × 60 = 300.
                                    double minutes = Convert.ToDouble(splitString[0], new System.Globalization.NumberFormatInfo());
                                    double seconds = Convert.ToDouble(splitString[1], new System.Globalization.NumberFormatInfo());
                                    usage = (minutes * 60d) + seconds;
                                }
                                else
                                {
                                    // With three parts only parts 1 and 2 are used, as minutes and
                                    // seconds: "00:05:00" gives 5 × 60 + 0 = 300.
                                    double minutes = Convert.ToDouble(splitString[1], new System.Globalization.NumberFormatInfo());
                                    double seconds = Convert.ToDouble(splitString[2], new System.Globalization.NumberFormatInfo());
                                    usage = (minutes * 60d) + seconds;
                                }                                                              
                            }
                        }
                        else
                        {
                            // Hours text has the form h:m:s: "12:34:56" gives 12 × 3600 + 34 × 60
                            // + 56 = 45296 seconds.
                            string hoursText = Utils.substring(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\"><strong>", " Hour");
                            char[] charSeparators = new char[] { ':' };
                            string[] splitString = hoursText.Split(charSeparators, 3);
                            double hours = Convert.ToDouble(splitString[0], new System.Globalization.NumberFormatInfo());
                            double minutes = Convert.ToDouble(splitString[1], new System.Globalization.NumberFormatInfo());
                            double seconds = Convert.ToDouble(splitString[2], new System.Globalization.NumberFormatInfo());
                            usage = (hours * 3600d) + (minutes * 60d) + seconds;
                        }
                    }
                }
                catch (FormatException)
                {
                }

                // Megabytes for data plans, seconds for timed plans; text that does not parse
                // gives 0.
                return usage;
            }
        }

        /// <summary>
        /// Gets the amount of unrated usage that has been downloaded this billing cycle so far.
        /// </summary>
        public double CurrentUnratedUsage
        {
            get
            {
                double usage = 0;

                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                if (!TimedPlan)
                {
                    try
                    {
                        // The daily page's script declares a scale in which scalePixels of bar
                        // width stand for scaleMegabytes; each unrated bar width is turned back
                        // into megabytes with it.
                        double scalePixels = Convert.ToDouble(Utils.substring(dailyHtml, "var scalePixels = ", ";"), new System.Globalization.NumberFormatInfo());
                        double scaleMegabytes = Convert.ToDouble(Utils.substring(dailyHtml, "var scaleMegabytes = ", ";"), new System.Globalization.NumberFormatInfo());

                        // Widths come from the width attribute of every unrated-usage bar image on
                        // the daily page.
                        Collection<string> usageCollection = Utils.substringArray(dailyHtml, "<img src=\"/res/images/bar_unrated.gif\" height=\"14\" width=\"", "\" alt=\"Unrated usage\"");
                        // The first match is dropped before summing. With no matches at all,
                        // RemoveAt(0) throws ArgumentOutOfRangeException, caught below so the
                        // total is 0.
                        usageCollection.RemoveAt(0);
                        if (usageCollection.Count > 0)
                        {
                            double[] usageArray = new double[usageCollection.Count];
                            for (int i = 0; i < usageCollection.Count; i++)
                            {
                                // Every width is converted before any summing, so a single
                                // non-numeric width throws FormatException and the total stays 0
                                // rather than skipping that bar.
                                usageArray[i] = Convert.ToDouble(usageCollection[i], new System.Globalization.NumberFormatInfo());
                            }

                            for (int i = 0; i < usageArray.Length; i++)
                            {
                                // A 30-pixel bar with scalePixels 150 and scaleMegabytes 500 gives
                                // 30 / 150 × 500 = 100 MB. Each day is rounded to two decimals
                                // before it is added, so the total can differ slightly from
                                // rounding the raw sum.
                                double usageDay = (usageArray[i] / scalePixels) * scaleMegabytes;
                                usageDay = Math.Round(usageDay, 2);
                                usage = usage + usageDay;
                            }
                        }
                    }
                    catch (ArgumentOutOfRangeException) { }
                    catch (ArgumentNullException) { }
                    catch (FormatException) { }
                    catch (OverflowException) { }
                }
                else
                {
                    // Timed plans report no unrated usage.
                    usage = 0;
                }

                return usage;
            }
        }

        /// <summary>
        /// Gets the amount of downloaded usage in MB this billing cycle so far.
        /// </summary>
        public double CurrentDownloadedUsage
        {
            get
            {
                double usage = 0;

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                    // Both branches read index 1 of the first value MonthlyUsageHistory yields, so
                    // the plan type does not change the result here.
                    if (WirelessGPlan)
                    {
                        System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                            this.MonthlyUsageHistory.Values;
                        System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                            enumerator = values.GetEnumerator();
                        enumerator.MoveNext();
                        // MonthlyUsageHistory is rebuilt and the whole monthly page parsed on each
                        // access. Index 1 is the second of five columns for data plans and the
                        // online MB for timed plans, since there is no TimedPlan check here.
                        usage = enumerator.Current[1];
                    }
                    else
                    {
                        System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                            this.MonthlyUsageHistory.Values;
                        System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                            enumerator = values.GetEnumerator();
                        enumerator.MoveNext();
                        usage = enumerator.Current[1];
                    }

                }
                catch (FormatException)
                {
                }
                return usage;
            }
        }

        /// <summary>
        /// Gets the amount of uploaded usage in MB this billing cycle so far.
        /// </summary>
        public double CurrentUploadedUsage
        {
            get
            {
                double usage = 0;

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                    // Timed plans give 0 here without reading the monthly rows.
                    if (!TimedPlan)
                    {
                        if (WirelessGPlan)
                        {
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                                this.MonthlyUsageHistory.Values;
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                                enumerator = values.GetEnumerator();
                            enumerator.MoveNext();
                            // Index 2 is the third of the five columns of the first data-plan row;
                            // both branches read the same cell.
                            usage = enumerator.Current[2];
                        }
                        else
                        {
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                                this.MonthlyUsageHistory.Values;
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                                enumerator = values.GetEnumerator();
                            enumerator.MoveNext();
                            usage = enumerator.Current[2];
                        }
                    }
                    else
                    {
                        usage = 0;
                    }
                }
                catch (FormatException)
                {
                }
                return usage;
            }
        }

        /// <summary>
        /// Gets the amount of over usage in MB this billing cycle so far.
        /// </summary>
        public double CurrentOverUsage
        {
            get
            {
                double usage = 0;

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                    if (!TimedPlan)
                    {
                        if (WirelessGPlan)
                        {
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                                this.MonthlyUsageHistory.Values;
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                                enumerator = values.GetEnumerator();
                            enumerator.MoveNext();
                            // Index 4 is the fifth and last column of a data-plan row.
                            usage = enumerator.Current[4];
                        }
                        else
                        {
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                                this.MonthlyUsageHistory.Values;
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                                enumerator = values.GetEnumerator();
                            enumerator.MoveNext();
                            usage = enumerator.Current[4];
                        }
                    }
                    else
                    {
                        System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                                this.MonthlyUsageHistory.Values;
                        System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                            enumerator = values.GetEnumerator();
                        enumerator.MoveNext();
                        // Timed rows hold three values, and index 2 is the off-peak MB figure.
                        usage = enumerator.Current[2];
                    }
                }
                catch (FormatException)
                {
                }

                return usage;
            }
        }

        /// <summary>
        /// Gets the amount of free usage in MB this billing cycle so far.
        /// </summary>
        public double CurrentFreeUsage
        {
            get
            {
                double usage = 0;

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                    if (!TimedPlan)
                    {
                        if (WirelessGPlan)
                        {
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                                this.MonthlyUsageHistory.Values;
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                                enumerator = values.GetEnumerator();
                            enumerator.MoveNext();
                            // Index 0 is the first column of the first data-plan row; timed plans
                            // leave the result at 0.
                            usage = enumerator.Current[0];
                        }
                        else
                        {
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection values =
                                this.MonthlyUsageHistory.Values;
                            System.Collections.Generic.Dictionary<KeyValuePair<string[], DateTime>, double[]>.ValueCollection.Enumerator
                                enumerator = values.GetEnumerator();
                            enumerator.MoveNext();
                            usage = enumerator.Current[0];
                        }
                    }
                }
                catch (FormatException)
                {
                }
                return usage;
            }
        }


        /// <summary>
        /// Gets the usage speed or status.
        /// </summary>
        public string UsageDelayStatus
        {
            get
            {
                string returnString = "";

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
                    // The fourth match, index 3, of the bottom-aligned cell marker whose first
                    // match holds the bill period; fewer than four matches give empty text through
                    // the caught exception.
                    returnString = Utils.substringArray(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\">", "</td>")[3];
                }
                catch (ArgumentOutOfRangeException) { }

                return returnString;
            }
        }

        /// <summary>
        /// Retrieves the numeric value set in usage speed.
        /// </summary>
        public int UsageDelayValue
        {
            get
            {
                string number = "";
                int returnInt = 0;

                try
                {
                    if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
                    number = Utils.substringArray(myUsageHtml, "<td colspan=\"2\" style=\"vertical-align:bottom\">", "</td>")[3];

                    // Every non-digit character is a split point, so joining the pieces keeps only
                    // the digits in order: "Speed 256 kbps" becomes "256" and so 256. Digits from
                    // separate numbers are joined as well, so "1.5" becomes 15.
                    returnInt = Convert.ToInt32(string.Join(null, System.Text.RegularExpressions.Regex.Split(number, "[^\\d]")), System.Globalization.CultureInfo.CurrentCulture);

                }
                catch (ArgumentOutOfRangeException) { }
                catch (ArgumentNullException) { }
                catch (FormatException)
                {
                    // Text without any digit joins to an empty string, which Convert.ToInt32
                    // rejects with FormatException, so such text maps to 1, while a missing cell
                    // maps to 0 through the ArgumentOutOfRangeException catch.
                    returnInt = 1;
                }
                catch (OverflowException) { }

                return returnInt;
            }
        }

        /// <summary>
        /// Returns the usage history for this billing cycle.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1006:DoNotNestGenericTypesInMemberSignatures")]
        public Dictionary<KeyValuePair<string[], DateTime>, double[]> MonthlyUsageHistory
        {
            get
            {
                
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                if (!TimedPlan)
                {
                    // remove red flags
                    this.monthlyHtml = this.monthlyHtml.Replace("style=\"color:ff0000;\" ", "");

                    // Each key pairs a two-element array (date text, daily-page address) with the
                    // parsed date. Arrays compare by reference, so two keys are never equal and
                    // Add never meets a duplicate, but a lookup needs the very key object; callers
                    // enumerate instead.
                    Dictionary<KeyValuePair<string[], DateTime>, double[]> monthly = new Dictionary<KeyValuePair<string[], DateTime>, double[]>();

                    // catch the enteire date (including link)
                    Collection<string> dates = Utils.substringArray(monthlyHtml, "<a href=\"../daily/default.do", "</a></td>");

                    // catch the usage columns
                    Collection<string> bytes = Utils.substringArray(monthlyHtml, "<td align=\"right\">", "</td>");

                    // Wireless G pages mark value cells with a tdRight class instead. With fewer
                    // than two such cells the right-aligned cells are taken again and the first
                    // and last are dropped.
                    if (WirelessGPlan)
                    {
                        bytes = Utils.substringArray(monthlyHtml, "<td class=\"tdRight", "</td>");

                        if (bytes.Count < 2)
                        {
                            bytes = Utils.substringArray(monthlyHtml, "<td align=\"right", "</td>");
                            bytes.RemoveAt(0);
                            bytes.RemoveAt(bytes.Count - 1);
                        }

                        for (int i = 0; i < bytes.Count; i = i + 1)
                        {
                            // Removes the rest of the opening tag that the shortened marker leaves
                            // in the capture: both "Warn\">12.5" and "\">12.5" become "12.5".
                            bytes[i] = bytes[i].Replace("Warn\">", "");
                            bytes[i] = bytes[i].Replace("\">", "");
                        }
                    }

                    // k indexes bytes and moves five cells per date, so bytes must hold at least
                    // five cells for each date; otherwise the Collection indexer throws
                    // ArgumentOutOfRangeException, which this getter does not catch.
                    int k = 0;
                    for (int i = 0; i < dates.Count; i = i + 1)
                    {
                        // five columns per row
                        string[] cells = new string[5];
                        for (int column = 0; column < cells.Length; column++)
                        {
                            // Each cell loses padding spaces, bold tags and thousands commas, and
                            // every "-" becomes "0", so a lone dash reads as zero:
                            // "<strong>1,024.5</strong>" becomes "1024.5".
                            cells[column] = bytes[k + column].Replace("&nbsp;&nbsp;&nbsp;", "").Replace("-", "0").Replace("<strong>", "").Replace("</strong>", "").Replace(",", "");
                        }

                        double[] row = new double[5];
                        for (int column = 0; column < cells.Length; column++)
                        {
                            try
                            {
                                // A cell that still fails to parse leaves 0 in its column while
                                // the other columns keep their values.
                                row[column] = Convert.ToDouble(cells[column], new System.Globalization.NumberFormatInfo());
                            }
                            catch (FormatException) { }
                        }

                        k = k + 5;

                        // download url
                        string[] dateArray = new string[2];
                        // The capture begins right after the link's path, in the form
                        // "?query\">date text", so the piece after the first ">" is the date text.
                        string chewDate = dates[i].Split(new char[] { '>' })[1];

                        // get url address
                        string url = dates[i].Split(new char[] { '"' })[0];
                        // The piece before the first quote is the query string; it is appended to
                        // the fixed daily-page address so each row carries the link to its day.
                        url = "https://my.bigpond.com/mybigpond/myaccount/myusage/daily/default.do" + url;

                        dateArray[0] = chewDate;
                        dateArray[1] = url;
                        // Parsed with the current culture; unlike the cell values, a date that
                        // fails here throws FormatException out of the getter.
                        KeyValuePair<string[], DateTime> chewed_date = new KeyValuePair<string[], DateTime>(dateArray, Convert.ToDateTime(dateArray[0], System.Globalization.CultureInfo.CurrentCulture));

                        // Rows are added in page order, and the readers of the first value, such
                        // as CurrentDownloadedUsage, rely on the first enumerated row being the
                        // first one parsed.
                        monthly.Add(chewed_date, row);
                    }

                    return monthly;
                }
                
                // Timed plans build rows of three values: seconds online, online MB and off-peak
                // MB.
                Dictionary<KeyValuePair<string[], DateTime>, double[]> timedMonthly = new Dictionary<KeyValuePair<string[], DateTime>, double[]>();

                // catch the enteire date (including link) -
                Collection<string> timedDates = Utils.substringArray(monthlyHtml, "<a href=\"../daily/default.do", "</a></td>");

                // catch downloaded and uploaded bytes
                Collection<string> timedBytes = Utils.substringArray(monthlyHtml, "<td class=\"tdRightNoWrap\">", "</td>");

                int timedK = 0;
                for (int i = 0; i < timedDates.Count; i = i + 1)
                {

                    // On timed plans each date has three cells, time, online MB and off-peak, so
                    // timedK advances by 3.
                    string string_time = timedBytes[timedK + 0];
                    string string_online = timedBytes[timedK + 1];
                    string string_offpeak = timedBytes[timedK + 2];

                    double time = 0; // in seconds
                    double megabytes_download = 0;
                    double megabytes_reserve = 0;

                    // convert time
                    try
                    {
                        char[] charSeparators = new char[] { ',' };
                        // The time cell is comma-separated; a limit of 4 gives three parts (hours,
                        // minutes, seconds) or four when a day count leads.
                        string[] splitString = string_time.Split(charSeparators, 4);

                        string day = "";
                        string hour = "";
                        string minute = "";
                        string second = "";

                        if (splitString.Length == 3)
                        {
                            day = "0";
                            // Only the digits of each part are kept, so " 5 mins" becomes "5".
                            hour = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[0], "[^\\d]"));
                            minute = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[1], "[^\\d]"));
                            second = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[2], "[^\\d]"));
                        }
                        else if (splitString.Length == 4)
                        {
                            day = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[0], "[^\\d]"));
                            hour = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[1], "[^\\d]"));
                            minute = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[2], "[^\\d]"));
                            second = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[3], "[^\\d]"));
                        }

                        // Parts "2 hrs", "3 mins" and "4 secs" give 2 × 3600 + 3 × 60 + 4 = 7384
                        // seconds; a leading day part of 1 adds 86400. Any other part count leaves
                        // the strings empty, the empty-string parse throws FormatException, and
                        // time stays 0.
                        time = (Convert.ToDouble(day, new System.Globalization.NumberFormatInfo()) * 24d * 60d * 60d) + (Convert.ToDouble(hour, new System.Globalization.NumberFormatInfo()) * 60d * 60d) + (Convert.ToDouble(minute, new System.Globalization.NumberFormatInfo()) * 60d) + Convert.ToDouble(second, new System.Globalization.NumberFormatInfo());
                    }
                    catch (FormatException) { }

                    // convert downloaded
                    try
                    {
                        string_online = string_online.Replace(",", "");
                        string_online = string_online.Replace(" MB", "");
                        // Commas and the " MB" suffix are removed, so "1,234.5 MB" becomes 1234.5;
                        // a failed parse leaves 0.
                        megabytes_download = Convert.ToDouble(string_online, new System.Globalization.NumberFormatInfo());
                    }
                    catch (FormatException) { }

                    // This block repeats the time conversion above with the same input, so it
                    // yields the same time.
                    try
                    {
                        char[] charSeparators = new char[] { ',' };
                        string[] splitString = string_time.Split(charSeparators, 4);

                        string day = "";
                        string hour = "";
                        string minute = "";
                        string second = "";

                        if (splitString.Length == 3)
                        {
                            day = "0";
                            hour = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[0], "[^\\d]"));
                            minute = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[1], "[^\\d]"));
                            second = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[2], "[^\\d]"));
                        }
                        else if (splitString.Length == 4)
                        {
                            day = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[0], "[^\\d]"));
                            hour = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[1], "[^\\d]"));
                            minute = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[2], "[^\\d]"));
                            second = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[3], "[^\\d]"));
                        }

                        time = (Convert.ToDouble(day, new System.Globalization.NumberFormatInfo()) * 24d * 60d * 60d) + (Convert.ToDouble(hour, new System.Globalization.NumberFormatInfo()) * 60d * 60d) + (Convert.ToDouble(minute, new System.Globalization.NumberFormatInfo()) * 60d) + Convert.ToDouble(second, new System.Globalization.NumberFormatInfo());
                    }
                    catch (FormatException) { }

                    // convert off-peak (reserve)
                    try
                    {
                        string_offpeak = string_offpeak.Replace(",", "");
                        string_offpeak = string_offpeak.Replace(" MB", "");
                        // Off-peak text is cleaned the same way as the online figure and defaults
                        // to 0 when it does not parse.
                        megabytes_reserve = Convert.ToDouble(string_offpeak, new System.Globalization.NumberFormatInfo());
                    }
                    catch (FormatException) { }

                    double[] row = new double[3];

                    row[0] = time;
                    row[1] = megabytes_download;
                    row[2] = megabytes_reserve;

                    timedK = timedK + 3;

                    // download url
                    string[] dateArray = new string[2];
                    // Date text and daily-page link are taken apart exactly as for data plans, and
                    // an unparseable date again throws out of the getter.
                    string chewDate = timedDates[i].Split(new char[] { '>' })[1];

                    // get url address
                    string url = timedDates[i].Split(new char[] { '"' })[0];
                    url = "https://my.bigpond.com/mybigpond/myaccount/myusage/daily/default.do" + url;

                    dateArray[0] = chewDate;
                    dateArray[1] = url;
                    KeyValuePair<string[], DateTime> chewed_date = new KeyValuePair<string[], DateTime>(dateArray, Convert.ToDateTime(dateArray[0], System.Globalization.CultureInfo.CurrentCulture));

                    timedMonthly.Add(chewed_date, row);
                }

                return timedMonthly;
            }
        }

        /// <summary>
        /// Gets the daily used usage.
        /// </summary>
        /// <returns>A Dictionary of Keydate, Double[], time (sec), [MB Downloaded]/[GB On-peak] ...: [MB Upload]/[GB Off-peal] ...; e.g. [2008-12-12 , (1327.12, 0.2, 0.004)]</returns>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1006:DoNotNestGenericTypesInMemberSignatures")]
        public Dictionary<KeyValuePair<string, DateTime>, double[]> DailyUsageHistory
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);
          
                if (!TimedPlan)
                {
                    Dictionary<KeyValuePair<string, DateTime>, double[]> daily = new Dictionary<KeyValuePair<string, DateTime>, double[]>();
                    // Data plans: dates come from nowrap cells and values from right-aligned
                    // cells, four values per day.
                    Collection<string> dates = Utils.substringArray(dailyHtml, "<td nowrap=\"nowrap\">", "</td>");
                    Collection<string> bytes = Utils.substringArray(dailyHtml, "<td align=\"right\">", "</td>");

                    if (WirelessGPlan)
                    {
                        // Wireless G pages use the tdRight class for values, falling back to the
                        // right-aligned cells without their first and last when fewer than two are
                        // found.
                        bytes = Utils.substringArray(dailyHtml, "<td class=\"tdRight", "</td>");

                        if (bytes.Count < 2)
                        {
                            bytes = Utils.substringArray(dailyHtml, "<td align=\"right", "</td>");
                            bytes.RemoveAt(0);
                            bytes.RemoveAt(bytes.Count - 1);
                        }

                        for (int i = 0; i < bytes.Count; i = i + 1)
                        {
                            bytes[i] = bytes[i].Replace("Warn\">", "");
                            bytes[i] = bytes[i].Replace("\">", "");
                        }

                        // Wireless G dates use a left-aligned class; with fewer than two found,
                        // the plain nowrap cells are taken and an empty entry is put first,
                        // because the loop below starts at index 1.
                        dates = Utils.substringArray(dailyHtml, "<td class=\"tdLeftNoWrap\">", "</td>");

                        if (dates.Count < 2)
                        {
                            dates = Utils.substringArray(dailyHtml, " <td nowrap=\"nowrap\">", "</td>");
                            dates.Insert(0, "");
                        }
                    }

                    int k = 0;
                    // Starts at 1, skipping the first date cell, while k starts at 0, so date i
                    // pairs with value cells 4(i − 1) to 4(i − 1) + 3: date 2 uses cells 4 to 7.
                    for (int i = 1; i < dates.Count; i = i + 1)
                    {
                        // The same cleaning as the monthly rows: padding and bold tags removed,
                        // "-" read as "0" and commas dropped.
                        string string_ononpeak = bytes[k + 0].Replace("&nbsp;&nbsp;&nbsp;", "").Replace("-", "0").Replace("<strong>", "").Replace("</strong>", "").Replace(",","");
                        string string_onoffpeak = bytes[k + 1].Replace("&nbsp;&nbsp;&nbsp;", "").Replace("-", "0").Replace("<strong>", "").Replace("</strong>", "").Replace(",", "");
                        string string_ofonpeak = bytes[k + 2].Replace("&nbsp;&nbsp;&nbsp;", "").Replace("-", "0").Replace("<strong>", "").Replace("</strong>", "").Replace(",", "");
                        string string_offpeak = bytes[k + 3].Replace("&nbsp;&nbsp;&nbsp;", "").Replace("-", "0").Replace("<strong>", "").Replace("</strong>", "").Replace(",", "");

                        double megabytes_ononpeak = 0;
                        double megabytes_onoffpeak = 0;
                        double megabytes_ofonpeak = 0;
                        double megabytes_offpeak = 0;

                        try
                        {
                            megabytes_ononpeak = Convert.ToDouble(string_ononpeak, new System.Globalization.NumberFormatInfo());
                        }
                        catch (FormatException) { }
                        try
                        {
                            megabytes_onoffpeak = Convert.ToDouble(string_onoffpeak, new System.Globalization.NumberFormatInfo());
                        }
                        catch (FormatException) { }
                        try
                        {
                            megabytes_ofonpeak = Convert.ToDouble(string_ofonpeak, new System.Globalization.NumberFormatInfo());
                        }
                        catch (FormatException) { }
                        try
                        {
                            megabytes_offpeak = Convert.ToDouble(string_offpeak, new System.Globalization.NumberFormatInfo());
                        }
                        catch (FormatException) { }

                        // The four values keep the page's column order; each defaults to 0 when
                        // its text does not parse.
                        double[] row = new double[4];

                        row[0] = megabytes_ononpeak;
                        row[1] = megabytes_onoffpeak;
                        row[2] = megabytes_ofonpeak;
                        row[3] = megabytes_offpeak;

                        k = k + 4;

                        string chewDate = dates[i].Replace("<strong>", "").Replace("</strong>", "");

                        KeyValuePair<string, DateTime> chewed_date;

                        // The totals row has no date, so its key uses DateTime.MinValue; any other
                        // date text must parse under the current culture or the getter throws
                        // FormatException.
                        if (chewDate == "Total")
                        {
                            chewed_date = new KeyValuePair<string, DateTime>(chewDate, new DateTime());
                        }
                        else
                        {
                            chewed_date = new KeyValuePair<string, DateTime>(chewDate, Convert.ToDateTime(chewDate, System.Globalization.CultureInfo.CurrentCulture));
                        }
                        daily.Add(chewed_date, row);
                    }

                    return daily;

                }
                else
                {
                    Dictionary<KeyValuePair<string, DateTime>, double[]> daily = new Dictionary<KeyValuePair<string, DateTime>, double[]>();

                    // catch the enteire date (including link) -
                    Collection<string> dates = Utils.substringArray(dailyHtml, "<a href=\"../detailed/default.do", "</a></td>");

                    // catch downloaded and uploaded bytes
                    Collection<string> bytes = Utils.substringArray(dailyHtml, "<td class=\"tdRight\">", "</td>");

                    int k = 0;
                    // Each date takes two value cells, seconds online and downloaded MB, so bytes
                    // must hold twice as many cells as there are dates.
                    for (int i = 0; i < dates.Count; i = i + 1)
                    {
                        string string_time = bytes[k + 0];
                        string string_downloaded = bytes[k + 1];

                        double time = 0; // in seconds
                        double megabytes_download = 0;

                        // convert time
                        try
                        {
                            char[] charSeparators = new char[] { ',' };
                            string[] splitString = string_time.Split(charSeparators, 4);

                            string day = "";
                            string hour = "";
                            string minute = "";
                            string second = "";

                            if (splitString.Length == 3)
                            {
                                day = "0";
                                hour = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[0], "[^\\d]"));
                                minute = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[1], "[^\\d]"));
                                second = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[2], "[^\\d]"));
                            }
                            else if (splitString.Length == 4)
                            {
                                day = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[0], "[^\\d]"));
                                hour = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[1], "[^\\d]"));
                                minute = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[2], "[^\\d]"));
                                second = string.Join(null, System.Text.RegularExpressions.Regex.Split(splitString[3], "[^\\d]"));
                            }

                            // The same comma-separated day, hour, minute and second arithmetic as
                            // the monthly timed rows, giving 0 when the part count is not three or
                            // four.
                            time = (Convert.ToDouble(day, new System.Globalization.NumberFormatInfo()) * 24d * 60d * 60d) + (Convert.ToDouble(hour, new System.Globalization.NumberFormatInfo()) * 60d * 60d) + (Convert.ToDouble(minute, new System.Globalization.NumberFormatInfo()) * 60d) + Convert.ToDouble(second, new System.Globalization.NumberFormatInfo());
                        }
                        catch (FormatException) { }

                        // convert downloaded
                        try
                        {
                            string_downloaded = string_downloaded.Replace(",", "");
                            string_downloaded = string_downloaded.Replace(" MB", "");
                            megabytes_download = Convert.ToDouble(string_downloaded, new System.Globalization.NumberFormatInfo());
                        }
                        catch (FormatException) { }

                        double[] row = new double[2];

                        row[0] = time;
                        row[1] = megabytes_download;

                        k = k + 2;

                        // The date text follows the first ">" of the captured link; an unparseable
                        // date throws out of the getter.
                        string chewDate = dates[i].Split(new char[] { '>' })[1];

                        KeyValuePair<string, DateTime> chewed_date = new KeyValuePair<string, DateTime>(chewDate, Convert.ToDateTime(chewDate, System.Globalization.CultureInfo.CurrentCulture));
                        daily.Add(chewed_date, row);
                    }

                    return daily;
                }
            }
        }


        /// <summary>
        /// Gets the shaping details for the last bill cycle in plain text format.
        /// </summary>
        public string ShapingDetailsText
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                string returnString = "";

                // Is Wireless G plan?
                if (!this.WirelessGPlan)
                {
                    // Takes the free text between the end of the usage table and the usage-help
                    // heading on the daily page.
                    returnString = Utils.substring(dailyHtml, "</table><br />", "<h5>Usage Help</h5><br />");
                    returnString = returnString.Replace("<br /><br /><br />", "");
                    // Triple breaks are removed first so they are not turned into blank lines;
                    // single breaks become Windows line endings.
                    returnString = returnString.Replace("<br />", "\r\n");
                    returnString = returnString.Trim();
                }

                // Wireless G plans always get empty text here, which Shaped reads as not shaped.
                return returnString;
            }
        }

        /// <summary>
        /// Gets the shaping details for the last bill cycle in a generic dictionary.
        /// </summary>
        public System.Collections.Generic.Dictionary<DateTime, bool> ShapingDetails
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                System.Collections.Generic.Dictionary<DateTime, bool> returnCollection = new System.Collections.Generic.Dictionary<DateTime, bool>();


                if (!WirelessGPlan)
                {
                    string shapingText = Utils.substring(dailyHtml, "</table><br />", "<h5>Usage Help</h5><br />");
                    shapingText = shapingText.Replace("<br /><br /><br />", "");
                    // Breaks become "@" so each sentence can be split out below.
                    shapingText = shapingText.Replace("<br />", "@");
                    shapingText = shapingText.Trim();

                    // "@@" is what is left when the text held nothing but breaks, meaning there
                    // are no shaping lines to read.
                    if (shapingText != "@@")
                    {
                        string[] splitText = shapingText.Split(new char[] { '@' });
                        foreach (string item in splitText)
                        {
                            // The date is read from after ", " up to the next ".", so a line such
                            // as "On Monday, <date>. Your usage was shaped" yields the date text.
                            string date = Utils.substring(item, ", ", "."); // Get date from line
                            bool shape = false;   //  False = not shapped, True = shapped

                            // check if shapped?
                            if (item.Contains("Your usage was shaped"))
                            {
                                shape = true;
                            }
                            else if (item.Contains("Your usage was unshaped"))
                            {
                                // A line with neither phrase is recorded as not shaped.
                                shape = false;
                            }

                            // add to dictionary
                            try
                            {
                                // Lines whose date text fails to parse under the current culture
                                // are skipped rather than ending the loop.
                                returnCollection.Add(Convert.ToDateTime(date, System.Globalization.CultureInfo.CurrentCulture), shape);
                            }
                            catch (FormatException)
                            {
                                // do nothing - date cannot be parsed
                            }
                        }
                    }
                }

                return returnCollection;
            }
        }

        /// <summary>
        /// Gets if the account is currently shaped or not.
        /// </summary>
        public bool Shaped
        {
            get
            {
                if (downloadStatus == false) throw new UsageNotDownloadedException(Properties.Resources.UsageDownloadExceptionString2);

                bool returnBool = false;
                // Built on ShapingDetailsText, so Wireless G plans, which always get empty text
                // there, report false.
                if (String.IsNullOrEmpty(this.ShapingDetailsText))
                {
                    returnBool = false;
                }
                else
                {
                    // Each "Your usage was " becomes "|", so after splitting, the last piece
                    // starts with the state given on the latest line: "shaped ..." gives true and
                    // "unshaped ..." gives false.
                    string shapedText = this.ShapingDetailsText.Replace("Your usage was ", "|");
                    string[] splitText = shapedText.Split(new char[] { '|' });

                    // Split on last instance, check fist character for s
                    if (splitText[splitText.Length - 1].Substring(0, 2) == "sh")
                    {
                        returnBool = true;
                    }
                    else
                    {
                        returnBool = false;
                    }
                }

                return returnBool;
            }
        }


        #endregion

        #region other methods
        /// <summary>
        /// Shows the login username used along with the DownloadUsage() Status; the password is masked.
        /// </summary>
        /// <returns>The object type, username, masked password and DownloadUsage status</returns>
        public override string ToString()
        {
            // A fixed run of asterisks stands in for the password whatever its length, so the
            // result never shows the password.
            return GetType().ToString() + "\r\nUsername: " + username + "\r\nPassword: ********" + "\r\nDownloadUsage() Status: " + downloadStatus.ToString();
        }
        #endregion
   }

}
