// Stands in for the online accounting service SDK's namespace Intuit.Ipp.Core:
// the context naming the company (realm) and the credentials every service call uses.
using System.Collections.Generic;
using Intuit.Ipp.Core.Configuration;
using Intuit.Ipp.Security;

namespace Intuit.Ipp.Core
{
    public enum IntuitServicesType
    {
        QBO
    }

    public class ServiceContext
    {
        public ServiceContext(string realmId, IntuitServicesType serviceType, OAuth2RequestValidator requestValidator)
            : this(null, realmId, serviceType, requestValidator)
        {
        }

        public ServiceContext(string appToken, string realmId, IntuitServicesType serviceType, OAuth2RequestValidator requestValidator)
        {
            RealmId = realmId;
            RequestValidator = requestValidator;
            IppConfiguration = new IppConfiguration();
            Include = new List<string>();
        }

        public string RealmId { get; set; }
        public OAuth2RequestValidator RequestValidator { get; set; }
        public IppConfiguration IppConfiguration { get; set; }
        public List<string> Include { get; set; }
    }
}
