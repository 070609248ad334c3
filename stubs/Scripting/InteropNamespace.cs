// Stand-in for the interop assembly's name (Interop.Scripting), which some files import as a
// namespace: without a namespace Interop, that name is System.dll's Friend class Interop and the
// import fails to compile. The Scripting classes themselves are in namespace Scripting.
namespace Interop.Scripting
{
    internal static class NamespaceOfTheAssembly
    {
    }
}
