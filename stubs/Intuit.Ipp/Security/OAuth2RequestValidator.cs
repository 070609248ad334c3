// Stands in for the online accounting service SDK's namespace Intuit.Ipp.Security:
// the OAuth 2 bearer token that authorizes each request.
namespace Intuit.Ipp.Security
{
    public class OAuth2RequestValidator
    {
        public OAuth2RequestValidator(string accessToken)
        {
            AccessToken = accessToken;
        }

        public string AccessToken { get; set; }
    }
}
