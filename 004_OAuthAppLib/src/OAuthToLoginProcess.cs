using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace OAuthAppLib
{
    // The sign-in, as this process runs it (the sign-in service, and any stand-in for it, follows this):
    //
    // 1. The sign-in page is {host}oauth2login/OAuthApp{appNo}.aspx. {host} is the OAuth2 host the program
    //    keeps in the product folder, {prodPath}OAuth2log.txt (where CallService stores Redirect/HostURL.txt,
    //    the value it gives OAuth2URL; read whole and trimmed, e.g. "http://127.0.0.1:8080/"), or the
    //    program's own default "https://www.lorvetor.net/" when that file is missing or blank.
    // 2. The process listens on http://127.0.0.1:{port}/ (the port given, 0 = a free one) and opens in the
    //    browser: {sign-in page}?ReturnUrl={http://127.0.0.1:{port}/, URL-encoded}.
    //    Browser " " (or blank) = the default browser (xdg-open on Linux, the shell elsewhere); any other
    //    value is the browser's executable, started with the URL as its one argument.
    // 3. The sign-in ends by sending the browser (e.g. a 302 redirect) to ReturnUrl with the query
    //    "?e=<encrypted email>&c=<company, & as {amp}>&r=<realm>", or "?error=<code>" when it fails
    //    (error=access_denied: the user declined -> Cancelled; any other code, or no e= -> Refused).
    // 4. The process answers that request with a short page, stops listening and raises Complete with
    //    URL = the final address exactly as the browser asked for it ("http://127.0.0.1:{port}/?e=...&c=...&r=...",
    //    query not decoded) and its Status. Nothing within ten minutes -> TimedOut.
    //    Complete is raised on the listener's thread, once.

    /// <summary>
    /// Runs the browser sign-in for application number appNo and reports, through Complete, the address
    /// the sign-in ended on.
    /// </summary>
    public class OAuthToLoginProcess
    {
        private const string HostFN = "OAuth2log.txt";
        private const string DefaultHost = "https://www.lorvetor.net/";
        private const int WaitMs = 600000;

        private readonly int appNo;
        private readonly int port;
        private readonly string prodPath;
        private readonly string browser;
        private HttpListener listener;

        public event EventHandler<OAuthEventArgs> Complete;

        public OAuthToLoginProcess(int appNo, int port, string prodPath, string browser)
        {
            this.appNo = appNo;
            this.port = port;
            this.prodPath = prodPath ?? "";
            this.browser = (browser ?? "").Trim();
        }

        /// <summary>
        /// Starts listening on the loopback address and opens the sign-in page in the browser. False, with
        /// the reason, when either cannot start; otherwise Complete follows from another thread.
        /// </summary>
        public bool Start(ref string reason)
        {
            reason = "";
            string returnUrl;
            try
            {
                returnUrl = "http://127.0.0.1:" + (port != 0 ? port : FreePort()) + "/";
                listener = new HttpListener();
                listener.Prefixes.Add(returnUrl);
                listener.Start();
            }
            catch (Exception ex)
            {
                reason = OAuthLoginStatus.ListenerFailed + " " + ex.Message;
                return false;
            }

            try
            {
                OpenBrowser(SignInPage() + "?ReturnUrl=" + Uri.EscapeDataString(returnUrl));
            }
            catch (Exception ex)
            {
                listener.Close();
                reason = OAuthLoginStatus.BrowserFailed + " " + (browser == "" ? "default browser" : browser) + " " + ex.Message;
                return false;
            }

            new Thread(() => WaitForFinalAddress(returnUrl)) { IsBackground = true }.Start();
            return true;
        }

        private string SignInPage()
        {
            string host = DefaultHost;
            string hostFFn = prodPath + HostFN;
            if (File.Exists(hostFFn))
            {
                string s = File.ReadAllText(hostFFn).Trim();
                if (s != "") host = s;
            }
            return host + "oauth2login/OAuthApp" + appNo + ".aspx";
        }

        private void OpenBrowser(string url)
        {
            bool unix = Environment.OSVersion.Platform == PlatformID.Unix;
            ProcessStartInfo psi;
            if (browser == "")
                psi = unix ? new ProcessStartInfo("xdg-open", "\"" + url + "\"") : new ProcessStartInfo(url);
            else
                psi = new ProcessStartInfo(browser, "\"" + url + "\"");
            psi.UseShellExecute = !unix;
            using (Process.Start(psi)) { }
        }

        private void WaitForFinalAddress(string returnUrl)
        {
            var e = new OAuthEventArgs { URL = "", OutReason = "" };
            try
            {
                IAsyncResult ar = listener.BeginGetContext(null, null);
                if (!ar.AsyncWaitHandle.WaitOne(WaitMs))
                {
                    e.Status = OAuthLoginStatus.TimedOut;
                    e.OutReason = "The sign-in did not reach " + returnUrl + " within " + WaitMs / 60000 + " minutes";
                }
                else
                {
                    HttpListenerContext ctx = listener.EndGetContext(ar);
                    e.URL = returnUrl.TrimEnd('/') + ctx.Request.RawUrl;
                    string error = ctx.Request.QueryString["error"];
                    if (!string.IsNullOrEmpty(error))
                    {
                        e.Status = error == "access_denied" ? OAuthLoginStatus.Cancelled : OAuthLoginStatus.Refused;
                        e.OutReason = error;
                    }
                    else if (string.IsNullOrEmpty(ctx.Request.QueryString["e"]))
                    {
                        e.Status = OAuthLoginStatus.Refused;
                        e.OutReason = "The sign-in ended without e=";
                    }
                    else
                    {
                        e.Status = OAuthLoginStatus.Complete;
                    }
                    Answer(ctx.Response, e.Status == OAuthLoginStatus.Complete
                        ? "Sign-in complete. You may close this window."
                        : "Sign-in failed: " + e.Status + " " + e.OutReason);
                }
            }
            catch (Exception ex)
            {
                e.Status = OAuthLoginStatus.ListenerFailed;
                e.OutReason = ex.Message;
            }
            finally
            {
                listener.Close();
            }
            Complete?.Invoke(this, e);
        }

        private static void Answer(HttpListenerResponse response, string text)
        {
            byte[] page = Encoding.UTF8.GetBytes("<html><body><p>" + WebUtility.HtmlEncode(text) + "</p></body></html>");
            response.ContentType = "text/html; charset=utf-8";
            response.ContentLength64 = page.Length;
            response.OutputStream.Write(page, 0, page.Length);
            response.Close();
        }

        private static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int p = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return p;
        }
    }
}
