// Stands in for the online accounting service SDK's namespace Intuit.Ipp.DataService: the
// service that adds, changes, deletes and uploads the company's entities. Each call is a request
// to the company the context names (see Core/Company.cs); a refusal arrives as an IdsException.
using System.IO;
using Intuit.Ipp.Core;
using Intuit.Ipp.Exception;

namespace Intuit.Ipp.DataService
{
    public class DataService
    {
        private readonly ServiceContext serviceContext;

        public DataService(ServiceContext serviceContext)
        {
            this.serviceContext = serviceContext;
        }

        public T Add<T>(T entity)
        {
            return (T)Send(entity, (company, e) => company.Add(e));
        }

        public T Update<T>(T entity)
        {
            return (T)Send(entity, (company, e) => company.Update(e));
        }

        // A transaction is removed; a list entry (customer, item ...) is made inactive.
        public T Delete<T>(T entity)
        {
            return (T)Send(entity, (company, e) => company.Delete(e));
        }

        public T Upload<T>(T attachable, Stream content)
        {
            if (content == null) throw IdsException.Refusal("ValidationException", "Upload needs the file's content.");
            return (T)Send(attachable, (company, e) => company.Upload(e, content));
        }

        private object Send(object entity, System.Func<Company, object, object> request)
        {
            if (entity == null) throw IdsException.Refusal("ValidationException", "No entity was given.");
            return Company.Open(serviceContext, entity.GetType(), company => request(company, entity));
        }
    }

    // The error object of a batch request.
    public interface IBatchErrorObject
    {
    }
}
