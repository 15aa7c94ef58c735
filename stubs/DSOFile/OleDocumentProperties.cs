// Stands in for the DSOFile OLE document-properties component (DSOFile.Interop). 003 only declares a field
// of this type (Module1.m_oDocument) and never uses it, so the class has no members.
namespace DSOFile.Interop
{
    public class OleDocumentPropertiesClass
    {
    }
}
