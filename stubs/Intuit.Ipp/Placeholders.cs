// Stands in for the online accounting service SDK's namespaces that the program only imports
// and takes nothing from: Intuit.Ipp.Utility, Intuit.Ipp.LinqExtender, Intuit.Ipp.Services,
// Intuit.Ipp.Diagnostics, Intuit.Ipp.RetryPolicy, Intuit.Ipp.LinkedService, Intuit.Ipp.OAuth,
// Intuit.Ipp.Util, Intuit.Ipp.Attributes and Intuit.Ipp.Data.Qbo. One internal type makes
// each namespace exist.
namespace Intuit.Ipp.Utility { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.LinqExtender { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.Services { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.Diagnostics { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.RetryPolicy { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.LinkedService { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.OAuth { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.Util { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.Attributes { internal static class NamespacePlaceholder { } }
namespace Intuit.Ipp.Data.Qbo { internal static class NamespacePlaceholder { } }
