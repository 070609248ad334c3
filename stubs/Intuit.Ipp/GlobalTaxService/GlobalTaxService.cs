// Stands in for the online accounting service SDK's namespace Intuit.Ipp.GlobalTaxService: the
// service that makes a sales tax code, with its tax rates, from a tax service request (see
// Company.AddTaxCode in Core/Company.cs).
using Intuit.Ipp.Core;
using Intuit.Ipp.Exception;

namespace Intuit.Ipp.GlobalTaxService
{
    public class GlobalTaxService
    {
        private readonly ServiceContext serviceContext;

        public GlobalTaxService(ServiceContext serviceContext)
        {
            this.serviceContext = serviceContext;
        }

        // Returns the request with the new tax code's Id and its rates' Ids filled in.
        public T AddTaxCode<T>(T taxService)
        {
            if (taxService == null) throw IdsException.Refusal("ValidationException", "No tax service request was given.");
            return (T)Company.Open(serviceContext, taxService.GetType(), company => company.AddTaxCode(taxService));
        }
    }
}
