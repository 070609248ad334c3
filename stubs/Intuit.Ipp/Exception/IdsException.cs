// Stands in for the online accounting service SDK's namespace Intuit.Ipp.Exception:
// the exception a refused request arrives as. The service's detail sits in the inner
// exception, whose InnerExceptions list holds one entry per error reported.
using System.Collections.Generic;

namespace Intuit.Ipp.Exception
{
    public class IdsException : System.Exception
    {
        public IdsException(string message) : base(message)
        {
        }

        public IdsException(string message, System.Exception innerException) : base(message, innerException)
        {
        }

        public IdsException(string message, System.Exception innerException, List<IdsException> innerExceptions)
            : base(message, innerException)
        {
            InnerExceptions = innerExceptions;
        }

        public List<IdsException> InnerExceptions { get; set; }

        // A refusal as the callers receive it: kind and detail outside, the detail inside.
        internal static IdsException Refusal(string kind, string detail)
        {
            var error = new IdsException(detail);
            var errors = new List<IdsException> { error };
            var inner = new IdsException(detail, error, errors);
            return new IdsException(kind + ": " + detail, inner, errors);
        }
    }
}
