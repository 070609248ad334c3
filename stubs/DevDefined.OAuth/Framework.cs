// Stand-in for DevDefined.OAuth's framework types (TokenBase, OAuthContext): the token a request is
// signed with, and the OAuth 1.0a HMAC-SHA1 signature and Authorization header of RFC 5849.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace DevDefined.OAuth.Framework
{
    /// <summary>An access token with its secret, and the consumer it was issued to.</summary>
    public class TokenBase
    {
        public string Token { get; set; }
        public string TokenSecret { get; set; }
        public string ConsumerKey { get; set; }
    }

    /// <summary>One request's OAuth parameters and what the signature covers.</summary>
    public class OAuthContext
    {
        internal string RequestMethod = "GET";
        internal Uri RawUri;
        internal string ContentType;
        internal byte[] RawContent;
        internal readonly SortedDictionary<string, string> OAuthParameters = new SortedDictionary<string, string>(StringComparer.Ordinal);

        /// <summary>The Authorization header value: "OAuth " and the oauth_ parameters, signature included.</summary>
        public string GenerateOAuthParametersForHeader()
        {
            return "OAuth " + string.Join(",", OAuthParameters.Select(p => Encode(p.Key) + "=\"" + Encode(p.Value) + "\""));
        }

        /// <summary>Sets the oauth_ parameters for the consumer and token, then signs (RFC 5849 3.4.2).</summary>
        internal void Sign(string signatureMethod, string consumerKey, string consumerSecret, TokenBase token)
        {
            if (signatureMethod != "HMAC-SHA1")
                throw new NotSupportedException("Signature method " + signatureMethod + " is not supported; HMAC-SHA1 is.");
            OAuthParameters.Clear();
            OAuthParameters["oauth_consumer_key"] = consumerKey;
            OAuthParameters["oauth_nonce"] = Guid.NewGuid().ToString("N");
            OAuthParameters["oauth_signature_method"] = signatureMethod;
            OAuthParameters["oauth_timestamp"] = ((long)(DateTime.UtcNow - new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds).ToString();
            if (token != null && !string.IsNullOrEmpty(token.Token))
                OAuthParameters["oauth_token"] = token.Token;
            OAuthParameters["oauth_version"] = "1.0";

            string key = Encode(consumerSecret) + "&" + Encode(token == null ? "" : token.TokenSecret);
            using (var hmac = new HMACSHA1(Encoding.ASCII.GetBytes(key)))
            {
                byte[] hash = hmac.ComputeHash(Encoding.ASCII.GetBytes(SignatureBase()));
                OAuthParameters["oauth_signature"] = Convert.ToBase64String(hash);
            }
        }

        /// <summary>
        /// The signature base string (RFC 5849 3.4.1): the method, the base URI, and every query,
        /// form body and oauth_ parameter, encoded and sorted.
        /// </summary>
        private string SignatureBase()
        {
            var pairs = new List<KeyValuePair<string, string>>();
            pairs.AddRange(ReadForm(RawUri.Query.TrimStart('?')));
            if (RawContent != null && ContentType != null && ContentType.StartsWith("application/x-www-form-urlencoded", StringComparison.OrdinalIgnoreCase))
                pairs.AddRange(ReadForm(Encoding.ASCII.GetString(RawContent)));
            pairs.AddRange(OAuthParameters);

            string parameters = string.Join("&", pairs
                .Select(p => new KeyValuePair<string, string>(Encode(p.Key), Encode(p.Value)))
                .OrderBy(p => p.Key, StringComparer.Ordinal)
                .ThenBy(p => p.Value, StringComparer.Ordinal)
                .Select(p => p.Key + "=" + p.Value));

            string baseUri = RawUri.Scheme.ToLowerInvariant() + "://" + RawUri.Host.ToLowerInvariant()
                + (RawUri.IsDefaultPort ? "" : ":" + RawUri.Port) + RawUri.AbsolutePath;

            return RequestMethod.ToUpperInvariant() + "&" + Encode(baseUri) + "&" + Encode(parameters);
        }

        /// <summary>Name/value pairs of a query or form body, decoded ("+" is a space).</summary>
        private static IEnumerable<KeyValuePair<string, string>> ReadForm(string form)
        {
            foreach (string part in form.Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int eq = part.IndexOf('=');
                string name = eq < 0 ? part : part.Substring(0, eq);
                string value = eq < 0 ? "" : part.Substring(eq + 1);
                yield return new KeyValuePair<string, string>(Decode(name), Decode(value));
            }
        }

        private static string Decode(string s)
        {
            return Uri.UnescapeDataString(s.Replace('+', ' '));
        }

        /// <summary>Percent-encoding of RFC 5849 3.6: UTF-8, every byte but A-Z a-z 0-9 - . _ ~ as %XX.</summary>
        private static string Encode(string s)
        {
            var sb = new StringBuilder();
            foreach (byte b in Encoding.UTF8.GetBytes(s ?? ""))
            {
                char c = (char)b;
                if ((c >= 'A' && c <= 'Z') || (c >= 'a' && c <= 'z') || (c >= '0' && c <= '9') || c == '-' || c == '.' || c == '_' || c == '~')
                    sb.Append(c);
                else
                    sb.Append('%').Append(b.ToString("X2"));
            }
            return sb.ToString();
        }
    }
}
