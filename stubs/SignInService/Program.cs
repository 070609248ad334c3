// Stand-in for the vendor's sign-in web service (the program's OAuth2URL host, oauth2login/ and
// oauth2logintest/) and for its registration, licence and product-update servers (the ZenCart pages the
// program reaches through AaaTeXSSLURL). A small HTTP server on 127.0.0.1 for runs and tests on this
// machine; its users and their companies are kept in a small JSON data file (SignInData.cs).
// It grants no licence: every registration, licence or update query is refused.
//
//   mono SignInService.exe [port] [data file]
//   port: argument, else SIGNIN_PORT, else 8765; data file: argument, else SIGNIN_DATA, else
//   SignInUsers.json beside the exe (made with one demo user with two companies when missing).
using System;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Web;
using BRIRORO;
using Newtonsoft.Json;

namespace SignInService
{
    internal static class Program
    {
        // The pass phrase the program decrypts the sign-in's e= with (OAuthPopupIENew.vb UpdateMainForm),
        // and the one it encrypts Email= with on the api/ calls (qbCommonOAuth2.vb CallService).
        private const string SignInPassPhrase = "CIPHER_PASSPHRASE_PLACEHOLDER";
        private const string ApiPassPhrase = "YOUR_CIPHER_PASSPHRASE";
        // sData's alphabet, as qbCommonOAuth2.vb hands it to MiscSupport.UnMakeSData.
        private const string Base64Letters = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789";
        private const string SDataAlphabet = "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ";
        // What DoRegistration reads as a refused activation: a header line, then a status below 0.
        private const string RegistrationRefused = "status\r\n-1,No licence is granted by this server";

        private static string baseUrl;
        private static string dataFile;

        private static void Main(string[] args)
        {
            string port = args.Length > 0 ? args[0] : Environment.GetEnvironmentVariable("SIGNIN_PORT") ?? "8765";
            dataFile = Path.GetFullPath(args.Length > 1 ? args[1] : Environment.GetEnvironmentVariable("SIGNIN_DATA")
                ?? Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SignInUsers.json"));
            if (!File.Exists(dataFile)) SignInData.Demo().Save(dataFile);
            baseUrl = "http://127.0.0.1:" + int.Parse(port) + "/";

            var listener = new HttpListener();
            listener.Prefixes.Add(baseUrl);
            listener.Start();
            Console.WriteLine("Sign-in service stand-in on " + baseUrl + ", data " + dataFile);
            while (true)
            {
                HttpListenerContext ctx = listener.GetContext();
                try
                {
                    Console.WriteLine(ctx.Request.HttpMethod + " " + ctx.Request.RawUrl);
                    Route(ctx);
                }
                catch (Exception ex)
                {
                    Console.WriteLine(ex);
                    try { Answer(ctx, 500, "text/plain", ex.Message); } catch (Exception) { }
                }
            }
        }

        private static void Route(HttpListenerContext ctx)
        {
            string path = string.Join("/", ctx.Request.Url.AbsolutePath.ToLowerInvariant().Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries));
            string rest = path.StartsWith("oauth2login/") ? path.Substring(12) : path.StartsWith("oauth2logintest/") ? path.Substring(16) : null;
            string file = path.Substring(path.LastIndexOf('/') + 1);
            if (rest != null && rest.StartsWith("oauthapp") && rest.EndsWith(".aspx"))
                SignIn(ctx);
            else if (rest == "api/importer")
                Importer(ctx);
            else if (rest == "api/disconnect")
                Disconnect(ctx);
            else if (rest == "redirect/hosturl.txt")
                Answer(ctx, 200, "text/plain", baseUrl);
            else if (file == "lorvetorgetverctl5.php")
                Answer(ctx, 200, "text/plain", "");  // no version, licence or update information
            else if (file.StartsWith("lorvetorregist"))
                Answer(ctx, 200, "text/plain", RegistrationRefused);
            else if (file == "hostname.txt")
                Answer(ctx, 200, "text/plain", baseUrl + "ZenCart/");
            else
                Answer(ctx, 404, "text/plain", "Not found");  // downloads, updates and all else
        }

        // OAuthApp1.aspx?ReturnUrl=..: shows the sign-in form; the form's POST (or, for scripts, a GET with
        // email= and password=, or cancel=) ends the sign-in by sending the browser to ReturnUrl.
        private static void SignIn(HttpListenerContext ctx)
        {
            NameValueCollection p = ctx.Request.QueryString;
            if (ctx.Request.HttpMethod == "POST")
                using (var r = new StreamReader(ctx.Request.InputStream))
                    p = HttpUtility.ParseQueryString(r.ReadToEnd());
            string returnUrl = ctx.Request.QueryString["ReturnUrl"];
            if (string.IsNullOrEmpty(returnUrl))
            {
                Answer(ctx, 400, "text/plain", "ReturnUrl missing");
                return;
            }
            if (p["email"] == null && p["cancel"] == null)
            {
                Answer(ctx, 200, "text/html", "<html><body><h3>Sign in</h3><form method=\"post\">"
                    + "<p>Email <input name=\"email\"></p><p>Password <input name=\"password\" type=\"password\"></p>"
                    + "<p><button name=\"signin\" value=\"1\">Sign in</button> <button name=\"cancel\" value=\"1\">Cancel</button></p>"
                    + "</form></body></html>");
                return;
            }
            SignInUser user = p["cancel"] != null ? null : SignInData.Load(dataFile).Find(p["email"]);
            string final;
            if (user == null || user.Password != p["password"])
            {
                final = "?error=access_denied";
            }
            else
            {
                // e stays base 64 as it is: the program decrypts it without URL-decoding it.
                final = "?e=" + StringCipher.Encrypt(user.Email, SignInPassPhrase);
                SignInCompany first = user.Companies.FirstOrDefault();
                if (first != null)
                    final += "&c=" + string.Join("{amp}", first.Name.Split('&').Select(Uri.EscapeDataString)) + "&r=" + first.RealmId;
            }
            ctx.Response.Headers["Location"] = returnUrl + final;
            Answer(ctx, 302, "text/plain", "");
        }

        // api/Importer/?appNo=1&Email=<encrypted>[&realmID=..]: the user's companies (or the one realm) as the
        // JSON list of Oauth2Profile.
        private static void Importer(HttpListenerContext ctx)
        {
            SignInData data = SignInData.Load(dataFile);
            SignInUser user = ApiUser(ctx, data);
            if (user == null) return;
            string realm = ctx.Request.QueryString["realmID"];
            var profiles = user.Companies.Where(c => string.IsNullOrEmpty(realm) || c.RealmId == realm)
                .Select(c => new { Realmid = c.RealmId, CompanyName = c.Name, sData = SData(c) }).ToList();
            if (profiles.Count == 0)
                Error(ctx, "No such company for this user: " + realm);
            else
                Answer(ctx, 200, "application/json", JsonConvert.SerializeObject(profiles));
        }

        // api/Disconnect/?appNo=1&Email=<encrypted>&realmID=.. (or company_name=..): takes the company off the
        // user's list.
        private static void Disconnect(HttpListenerContext ctx)
        {
            SignInData data = SignInData.Load(dataFile);
            SignInUser user = ApiUser(ctx, data);
            if (user == null) return;
            string realm = ctx.Request.QueryString["realmID"], name = ctx.Request.QueryString["company_name"];
            int removed = user.Companies.RemoveAll(c => !string.IsNullOrEmpty(realm) ? c.RealmId == realm
                : !string.IsNullOrEmpty(name) && string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
            if (removed == 0)
            {
                Error(ctx, "No such company for this user: " + realm + name);
                return;
            }
            data.Save(dataFile);
            Answer(ctx, 200, "application/json", "true");
        }

        // The user the request's Email= names; with none, the error is answered and the result is null.
        private static SignInUser ApiUser(HttpListenerContext ctx, SignInData data)
        {
            string email;
            try
            {
                // A + left bare in the query reads as a space; base 64 holds none.
                email = StringCipher.Decrypt((ctx.Request.QueryString["Email"] ?? "").Replace(' ', '+'), ApiPassPhrase);
            }
            catch (Exception ex)
            {
                Error(ctx, ex.Message);
                return null;
            }
            SignInUser user = data.Find(email);
            if (user == null) Error(ctx, "Unknown user " + email);
            return user;
        }

        // token~secret~realm, each the base 64 of its UTF-8 text written in SDataAlphabet.
        private static string SData(SignInCompany c)
        {
            return string.Join("~", new[] { c.AccessToken, c.AccessSecret, c.RealmId }.Select(s =>
                new string(Convert.ToBase64String(Encoding.UTF8.GetBytes(s ?? "")).Select(ch =>
                {
                    int n = Base64Letters.IndexOf(ch);
                    return n >= 0 ? SDataAlphabet[n] : ch;
                }).ToArray())));
        }

        // The error body of the service, which CallService and DisconnectService look for.
        private static void Error(HttpListenerContext ctx, string message)
        {
            Answer(ctx, 500, "application/json", JsonConvert.SerializeObject(new { Message = "An error has occurred.", ExceptionMessage = message }));
        }

        private static void Answer(HttpListenerContext ctx, int status, string type, string body)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = type + "; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }
    }
}
