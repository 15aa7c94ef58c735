' Declares the COM storage interface for creating, opening, enumerating and managing the streams
' and sub-storages of a compound file. Methods are listed in vtable order and must not be
' reordered. PreserveSig returns each HRESULT as an Integer, and element names marshal as UTF-16
' strings.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
<ComImportAttribute()> _
<InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)> _
<GuidAttribute("0000000b-0000-0000-C000-000000000046")> _
Friend Interface IStorage

    <PreserveSig()> _
    Function CreateStream( _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, _
ByVal grfMode As STGM, _
ByVal reserved1 As Integer, _
ByVal reserved2 As Integer, _
<OutAttribute()> ByRef ppstm As IStream) As Integer

    ''' <summary>
    ''' Unlike CreateStream, reserved1 comes before grfMode here, so arguments must follow this
    ''' order.
    ''' </summary>
    <PreserveSig()> _
    Function OpenStream( _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, _
ByVal reserved1 As Integer, _
ByVal grfMode As STGM, _
ByVal reserved2 As Integer, _
<OutAttribute(), MarshalAs(UnmanagedType.Interface)> ByRef ppstm As IStream) As Integer

    <PreserveSig()> _
    Function CreateStorage( _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, _
ByVal grfMode As STGM, _
ByVal reserved1 As Integer, _
ByVal reserved2 As Integer, _
<OutAttribute(), MarshalAs(UnmanagedType.Interface)> ByRef ppstg As IStorage) As Integer

    ''' <summary>
    ''' pstgPriority and snbExclude are plain Integers here, not interface or name-block types.
    ''' </summary>
    <PreserveSig()> _
Function OpenStorage( _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, _
ByVal pstgPriority As Integer, _
ByVal grfMode As STGM, _
ByVal snbExclude As Integer, _
ByVal reserved As Integer, _
<OutAttribute(), MarshalAs(UnmanagedType.Interface)> ByRef ppstg As IStorage) As Integer

    ''' <summary>
    ''' rgiidExclude is one Guid passed by reference, so ciidExclude can cover only that single
    ''' entry.
    ''' </summary>
    <PreserveSig()> _
    Function CopyTo( _
ByVal ciidExclude As Integer, _
ByRef rgiidExclude As System.Guid, _
ByVal snbExclude As Integer, _
<InAttribute(), MarshalAs(UnmanagedType.Interface)> ByRef pstgDest As IStorage) As Integer

    <PreserveSig()> _
    Function MoveElementTo( _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, _
<InAttribute(), MarshalAs(UnmanagedType.Interface)> ByRef pstgDest As IStorage, _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsNewName As String, _
ByVal grfFlags As StgMove) As Integer

    <PreserveSig()> _
    Function Commit( _
ByVal grfCommitFlags As StgC) As Integer

    <PreserveSig()> _
    Function Revert() As Integer

    ''' <summary>
    ''' Returns an IEnumStatStg whose Next fills STATSTG records.
    ''' </summary>
    <PreserveSig()> _
    Function EnumElements( _
ByVal reserved1 As Integer, _
ByVal reserved2 As Integer, _
ByVal reserved3 As Integer, _
<OutAttribute(), MarshalAs(UnmanagedType.Interface)> ByRef ppenum As IEnumStatStg) As Integer

    <PreserveSig()> _
    Function DestroyElement( _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String) As Integer

    <PreserveSig()> _
    Function RenameElement( _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsOldName As String, _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsNewName As String) As Integer

    ''' <summary>
    ''' The three times are 64-bit values passed by reference, the same size as a FILETIME.
    ''' </summary>
    <PreserveSig()> _
    Function SetElementTimes( _
<MarshalAs(UnmanagedType.LPWStr)> ByVal pwcsName As String, _
<InAttribute()> ByRef pctime As Long, _
<InAttribute()> ByRef patime As Long, _
<InAttribute()> ByRef pmtime As Long) As Integer

    <PreserveSig()> _
    Function SetClass( _
<InAttribute()> ByRef clsid As System.Guid) As Integer


    <PreserveSig()> _
    Function SetStateBits( _
ByVal grfStateBits As Integer, _
ByVal grfMask As Integer) As Integer


    ''' <summary>
    ''' grfStatFlag, a StatFlag value, decides what Stat writes into the STATSTG.
    ''' </summary>
    <PreserveSig()> _
    Function Stat( _
<OutAttribute()> ByRef pstatstg As System.Runtime.InteropServices.ComTypes.STATSTG, _
ByVal grfStatFlag As StatFlag) As Integer

End Interface
