using System;
using System.IO;
using System.Net;
using System.Text;

namespace BigPondUsage
{
    /// <summary>
    /// Signs on to BigPond's member site and fetches pages with the session cookies it gets.
    /// </summary>
    internal class BigPondSMLogin
    {
        private const string SignOnUrl = "https://signon.bigpond.com/login";
        private const string UsageUrl = "https://my.bigpond.com/mybigpond/myaccount/myusage/default.do";
        private const string MonthlyUrl = "https://my.bigpond.com/mybigpond/myaccount/myusage/monthly/default.do";
        private const string DailyUrl = "https://my.bigpond.com/mybigpond/myaccount/myusage/daily/default.do";

        public bool useProxy;
        public WebProxy proxy;

        private readonly string username;
        private readonly string password;
        private CookieContainer cookies;

        public BigPondSMLogin(string username, string password)
        {
            this.username = username;
            this.password = password;
        }

        /// <summary>
        /// Signs on, then returns the usage meter, monthly and daily pages in that order.
        /// </summary>
        public string[] getPages()
        {
            signOn();
            return new string[] { request(UsageUrl, null), request(MonthlyUrl, null), request(DailyUrl, null) };
        }

        /// <summary>
        /// Returns one page, signing on first when no session is held.
        /// </summary>
        public string browseTo(string url)
        {
            if (cookies == null)
            {
                signOn();
            }
            return request(url, null);
        }

        private void signOn()
        {
            cookies = new CookieContainer();
            request(SignOnUrl, "username=" + Utils.escape(username) + "&password=" + Utils.escape(password) + "&goto=" + Utils.escape(UsageUrl));
        }

        // GET, or POST when postData is given; redirects are followed with the same cookies.
        private string request(string url, string postData)
        {
            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(url);
            req.CookieContainer = cookies;
            req.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 5.1)";
            if (useProxy && proxy != null)
            {
                req.Proxy = proxy;
            }
            if (postData != null)
            {
                byte[] body = Encoding.ASCII.GetBytes(postData);
                req.Method = "POST";
                req.ContentType = "application/x-www-form-urlencoded";
                req.ContentLength = body.Length;
                using (Stream s = req.GetRequestStream())
                {
                    s.Write(body, 0, body.Length);
                }
            }
            using (WebResponse resp = req.GetResponse())
            using (StreamReader reader = new StreamReader(resp.GetResponseStream()))
            {
                return reader.ReadToEnd();
            }
        }
    }
}
