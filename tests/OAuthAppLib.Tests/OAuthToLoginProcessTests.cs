/*
 * Runs OAuthToLoginProcess against a throwaway sign-in page on loopback and a shell-script
 * browser, checking that Complete reports the address the browser last reached and its status, and
 * that a failed start returns false with a reason.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using OAuthAppLib;
using Xunit;

public class OAuthToLoginProcessTests
{
    // The product folder names the sign-in host; the test serves the sign-in page there itself, and the
    // "browser" is a script that fetches the URL with curl, following the page's redirect to ReturnUrl.
    [Theory]
    [InlineData("e=ab%2Bc&c=Acme&r=4620", OAuthLoginStatus.Complete)]
    [InlineData("error=access_denied", OAuthLoginStatus.Cancelled)]
    public void SignInEndsOnTheFinalAddress(string finalQuery, OAuthLoginStatus status)
    {
        string dir = TempDir();
        // Port 0 lets the system pick a free port, which is released at once so HttpListener can
        // bind it.
        var page = new TcpListener(IPAddress.Loopback, 0);
        page.Start();
        int pagePort = ((IPEndPoint)page.LocalEndpoint).Port;
        page.Stop();
        var server = new HttpListener();
        server.Prefixes.Add("http://127.0.0.1:" + pagePort + "/");
        server.Start();
        string pagePath = null, returnUrl = null;
        // Serves one request only: it records the page path and ReturnUrl, then redirects to
        // ReturnUrl with the case's query.
        server.BeginGetContext(ar =>
        {
            var ctx = server.EndGetContext(ar);
            pagePath = ctx.Request.Url.AbsolutePath;
            returnUrl = ctx.Request.QueryString["ReturnUrl"];
            ctx.Response.Redirect(returnUrl + "?" + finalQuery);
            ctx.Response.Close();
        }, null);
        File.WriteAllText(dir + "OAuth2log.txt", "http://127.0.0.1:" + pagePort + "/\n");

        var process = new OAuthToLoginProcess(1, 0, dir, CurlBrowser(dir));
        OAuthEventArgs done = null;
        var ended = new ManualResetEvent(false);
        process.Complete += (s, e) => { done = e; ended.Set(); };
        string reason = "";
        Assert.True(process.Start(ref reason), reason);
        // Complete may come on another thread, so the test blocks on the event, for up to 20
        // seconds.
        Assert.True(ended.WaitOne(20000), "Complete was not raised");
        server.Close();

        Assert.Equal("/oauth2login/OAuthApp1.aspx", pagePath);
        Assert.StartsWith("http://127.0.0.1:", returnUrl);
        Assert.Equal(returnUrl + "?" + finalQuery, done.URL);
        Assert.Equal(status, done.Status);
    }

    [Fact]
    public void SignInThatCannotStartGivesTheReason()
    {
        string reason = "";
        var noBrowser = new OAuthToLoginProcess(1, 0, TempDir(), "/nonexistent/browser");
        Assert.False(noBrowser.Start(ref reason));
        Assert.Contains("BrowserFailed", reason);

        var busy = new TcpListener(IPAddress.Loopback, 0);
        busy.Start();
        // busy holds this port, so listening on it must fail and Start must name ListenerFailed.
        var noListener = new OAuthToLoginProcess(1, ((IPEndPoint)busy.LocalEndpoint).Port, TempDir(), " ");
        Assert.False(noListener.Start(ref reason));
        Assert.Contains("ListenerFailed", reason);
        busy.Stop();
    }

    private static string TempDir()
    {
        // Ends with a separator because file names are joined to it by plain concatenation.
        string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(dir);
        return dir;
    }

    private static string CurlBrowser(string dir)
    {
        string script = dir + "browser.sh";
        // -g keeps brackets in the URL literal, -s silences progress, and the fetched body is
        // thrown away.
        File.WriteAllText(script, "#!/bin/sh\nexec curl -gsL \"$1\" >/dev/null\n");
        // The script must be executable to start as the browser, so these tests need sh, chmod and
        // curl.
        Process.Start("chmod", "+x " + script).WaitForExit();
        return script;
    }
}
