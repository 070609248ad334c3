// Stands in for the online accounting service SDK's namespace Intuit.Ipp.ReportService. This
// stand-in company keeps entities, not reports: a report request is refused as the service
// refuses what it cannot serve.
using Intuit.Ipp.Core;
using Intuit.Ipp.Exception;

namespace Intuit.Ipp.ReportService
{
    public class ReportService
    {
        private readonly ServiceContext serviceContext;

        public ReportService(ServiceContext serviceContext)
        {
            this.serviceContext = serviceContext;
        }

        public string start_date { get; set; }
        public string end_date { get; set; }
        public string summarize_column_by { get; set; }

        public object ExecuteReport(string reportName)
        {
            throw IdsException.Refusal("ValidationException", "Report '" + reportName + "' is not available from this company (" + (serviceContext == null ? "" : serviceContext.RealmId) + ").");
        }
    }
}
