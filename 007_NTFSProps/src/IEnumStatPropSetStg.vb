' Declares the COM enumerator over a storage's property sets, as returned by
' IPropertySetStorage.Enum.
Imports System.Runtime.InteropServices
<ComImportAttribute()> _
<GuidAttribute("0000013B-0000-0000-C000-000000000046")> _
<InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)> _
Friend Interface IEnumStatPropSetStg

    ''' <summary>
    ''' Declaration order sets the vtable slots, and PreserveSig returns each HRESULT as an Integer.
    ''' </summary>
    <PreserveSig()> _
    Function [Next]( _
    <InAttribute()> ByVal celt As Integer, _
    <OutAttribute()> ByRef rgelt As StatPropSetStg, _
    <OutAttribute()> ByRef pceltFetched As Integer) As Integer

    <PreserveSig()> _
    Function Skip( _
    <InAttribute()> ByVal celt As Integer) As Integer

    <PreserveSig()> _
    Function Reset() As Integer

    <PreserveSig()> _
    Function Clone( _
    <OutAttribute(), MarshalAs(UnmanagedType.Interface)> _
        ByRef ppenum As IEnumStatPropSetStg) As Integer

End Interface
