' Declares the COM enumerator over a storage's elements, filling the framework's STATSTG
' structure.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
<ComImportAttribute()> _
<InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)> _
<GuidAttribute("0000000d-0000-0000-C000-000000000046")> _
Friend Interface IEnumStatStg

    ''' <summary>
    ''' rgelt is one structure passed in and out by reference, so only a celt of 1 fits it.
    ''' </summary>
    <PreserveSig()> _
    Function [Next]( _
<InAttribute()> ByVal celt As Integer, _
<InAttribute(), OutAttribute()> ByRef rgelt As System.Runtime.InteropServices.ComTypes.STATSTG, _
<OutAttribute()> ByRef pceltFetched As Integer) As Integer

    <PreserveSig()> _
    Function Skip( _
<InAttribute()> ByVal celt As Integer) As Integer

    <PreserveSig()> _
    Function Reset() As Integer

    ''' <summary>
    ''' Returns a separate enumerator through ppenum as a COM interface.
    ''' </summary>
    <PreserveSig()> _
    Function Clone( _
<OutAttribute(), _
MarshalAs(UnmanagedType.Interface)> ByRef ppenum As IEnumStatStg) As Integer

End Interface
