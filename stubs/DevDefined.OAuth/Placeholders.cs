// Stands in for DevDefined.OAuth's namespaces that the program only imports and takes nothing
// from: Common, Consumer.Request, Logging, Provider, Storage, Storage.Basic and Utility. One
// internal type makes each namespace exist.
namespace DevDefined.OAuth.Common { internal static class NamespacePlaceholder { } }
namespace DevDefined.OAuth.Consumer.Request { internal static class NamespacePlaceholder { } }
namespace DevDefined.OAuth.Logging { internal static class NamespacePlaceholder { } }
namespace DevDefined.OAuth.Provider { internal static class NamespacePlaceholder { } }
namespace DevDefined.OAuth.Storage.Basic { internal static class NamespacePlaceholder { } }
namespace DevDefined.OAuth.Utility { internal static class NamespacePlaceholder { } }
