// Stand-in for DevDefined.OAuth's consumer side (OAuthConsumerContext, OAuthSession,
// IConsumerRequest): builds a request and signs it with the session's access token.
using System;
using DevDefined.OAuth.Framework;

namespace DevDefined.OAuth.Consumer
{
    /// <summary>The consumer's key and secret, and how its requests are signed.</summary>
    public class OAuthConsumerContext
    {
        public string ConsumerKey { get; set; }
        public string ConsumerSecret { get; set; }
        public string SignatureMethod { get; set; }
        public bool UseHeaderForOAuthParameters { get; set; }
    }

    /// <summary>A consumer's session with a provider; its requests are signed with AccessToken.</summary>
    public class OAuthSession
    {
        private readonly OAuthConsumerContext consumerContext;

        /// <summary>
        /// The three endpoint URLs are ignored in this stub, while the library's session uses them
        /// for the request-token and access-token exchanges.
        /// </summary>
        public OAuthSession(OAuthConsumerContext consumerContext, string requestTokenUrl, string userAuthorizeUrl, string accessTokenUrl)
        {
            this.consumerContext = consumerContext;
        }

        public TokenBase AccessToken { get; set; }

        public IConsumerRequest Request()
        {
            return new ConsumerRequest(this);
        }

        private class ConsumerRequest : IConsumerRequest
        {
            private readonly OAuthSession session;

            public ConsumerRequest(OAuthSession session)
            {
                this.session = session;
            }

            public OAuthContext Context { get; } = new OAuthContext();

            public IConsumerRequest ForMethod(string method)
            {
                Context.RequestMethod = method;
                return this;
            }

            public IConsumerRequest Post()
            {
                return ForMethod("POST");
            }

            public IConsumerRequest WithRawContentType(string contentType)
            {
                Context.ContentType = contentType;
                return this;
            }

            public IConsumerRequest WithRawContent(byte[] content)
            {
                Context.RawContent = content;
                return this;
            }

            public IConsumerRequest ForUri(Uri uri)
            {
                Context.RawUri = uri;
                return this;
            }

            public IConsumerRequest SignWithToken()
            {
                OAuthConsumerContext c = session.consumerContext;
                // This stub accepts only HMAC-SHA1 and throws for any other method, while the
                // library also signs with PLAINTEXT and RSA-SHA1.
                Context.Sign(c.SignatureMethod, c.ConsumerKey, c.ConsumerSecret, session.AccessToken);
                return this;
            }
        }
    }

    /// <summary>A request being built: each step returns the request, ending with SignWithToken.</summary>
    public interface IConsumerRequest
    {
        OAuthContext Context { get; }
        IConsumerRequest ForMethod(string method);
        IConsumerRequest Post();
        IConsumerRequest WithRawContentType(string contentType);
        IConsumerRequest WithRawContent(byte[] content);
        IConsumerRequest ForUri(Uri uri);
        IConsumerRequest SignWithToken();
    }
}
