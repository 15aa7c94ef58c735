' Declares the COM interface that StgOpenStorageEx returns for a file and that NTFSProperties uses
' to open a property set by its format id. Members must stay in this order because it sets the
' vtable slots, and PreserveSig returns each HRESULT as an Integer.
Imports System.Runtime.InteropServices
<ComImportAttribute()> _
<InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)> _
<Guid("0000013A-0000-0000-C000-000000000046")> _
Friend Interface IPropertySetStorage

    <PreserveSig()> _
    Function Create(<InAttribute()> _
    <MarshalAs(UnmanagedType.Struct)> _
    ByRef rfmtid As Guid, _
    <InAttribute()> <MarshalAs(UnmanagedType.Struct)> _
    ByRef pclsid As Guid, _
    <InAttribute()> _
    ByVal grfFlags As Integer, _
     <InAttribute()> _
     ByVal grfMode As STGM, _
     <OutAttribute(), MarshalAs(UnmanagedType.Interface)> _
     ByRef ppProgStg As IPropertyStorage) As Integer

    ''' <summary>
    ''' Returns an IPropertyStorage for an existing set. NTFSProperties passes STGM.ShareExclusive
    ''' and checks the Integer result itself.
    ''' </summary>
    <PreserveSig()> _
    Function Open( _
    <InAttribute(), MarshalAs(UnmanagedType.Struct)> _
    ByRef rfmtid As Guid, _
    <InAttribute()> _
    ByVal grfMode As STGM, _
    <OutAttribute(), MarshalAs(UnmanagedType.Interface)> _
    ByRef ppProgStg As IPropertyStorage) As Integer

    <PreserveSig()> _
    Function Delete( _
    <InAttribute()> _
    ByRef rfmtid As Guid) As Integer

    ''' <summary>
    ''' Lists the sets present through an IEnumStatPropSetStg.
    ''' </summary>
    <PreserveSig()> _
    Function [Enum]( _
<OutAttribute(), MarshalAs(UnmanagedType.Interface)> _
ByRef ppenum As IEnumStatPropSetStg) As Integer

End Interface
