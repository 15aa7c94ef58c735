' Declares the COM enumerator over one property set's entries, which NTFSProperties walks one
' entry at a time.
Imports System.Runtime.InteropServices
<ComImportAttribute()> _
<GuidAttribute("00000139-0000-0000-C000-000000000046")> _
<InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)> _
Friend Interface IEnumStatPropStg

    ''' <summary>
    ''' rgelt is a single StatPropStg, so callers pass celt as 1, and a fetched count of 0 marks the
    ''' end.
    ''' </summary>
    <PreserveSig()> _
    Function [Next]( _
    <InAttribute()> ByVal celt As Integer, _
    <Out()> ByRef rgelt As StatPropStg, _
    <Out()> ByRef pceltFetched As Integer) As Integer

    <PreserveSig()> _
    Function Skip( _
    <InAttribute()> ByVal celt As Integer) As Integer

    <PreserveSig()> _
    Function Reset() As Integer

    <PreserveSig()> _
    Function Clone( _
<Out(), MarshalAs(UnmanagedType.Interface)> _
        ByRef ppenum As IEnumStatPropStg) As Integer

End Interface
