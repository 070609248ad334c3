// Stands in for the online accounting service SDK's namespace Intuit.Ipp.QueryFilter: the
// service that runs a query in the service's query language against the company the context
// names (see Core/QueryText.cs for the language) and hands back the entities found.
using System.Collections.ObjectModel;
using System.Linq;
using Intuit.Ipp.Core;

namespace Intuit.Ipp.QueryFilter
{
    public enum QueryOperationType
    {
        query
    }

    public class QueryService<T>
    {
        private readonly ServiceContext serviceContext;

        public QueryService(ServiceContext serviceContext)
        {
            this.serviceContext = serviceContext;
        }

        public ReadOnlyCollection<T> ExecuteIdsQuery(string idsQuery)
        {
            return ExecuteIdsQuery(idsQuery, QueryOperationType.query);
        }

        public ReadOnlyCollection<T> ExecuteIdsQuery(string idsQuery, QueryOperationType queryOperationType)
        {
            return Company.Open(serviceContext, typeof(T),
                company => new ReadOnlyCollection<T>(company.Query(idsQuery, typeof(T)).Cast<T>().ToList()));
        }
    }
}
