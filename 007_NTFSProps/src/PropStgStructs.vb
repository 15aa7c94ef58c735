Option Strict


Imports System.Runtime.InteropServices

#Region "IEnumSTATPROPSTG"

''' <summary>
''' Move, Copy and ShallowCopy take 0, 1 and 2 from their order, so do not reorder them.
''' </summary>
Friend Enum StgMove As Integer
    Move        ' Move this storage object to a different parent storage object.
    Copy        ' Copy this storage object to a different parent storage object.
    ShallowCopy ' Shallow copy to a different parent storage object.
End Enum

Friend Enum StgFmt As Integer

    STGFMT_STORAGE = 0
    ' If the STGM_CONVERT flag is not set and the file specified by pwcsName existed previously as either a storage or a stream-based compound file, the previous mode is used. If the file did not exist previously a stream-based compound file is created.
    ' If the STGM_CONVERT flag is set and the file specified by pwcsName existed previously as a storage, the previous version is moved to a stream object named CONTENTS, which is contained in a storage object named \0x0001Ole10Native. A new storage-based compound file is then created.
    ' If the STGM_CONVERT flag is set and the file specified by pwcsName existed previously as a stream-based compound file, or if the file did not exist previously, IStorage is saved in a storage-based compound file.

    STGFMT_FILE = 3
    'The pwcsName parameter contains the storage name (IStorage) of a file whose internal format is unknown, but for which IStorage is supported. The STGM_CONVERT flag must be set for this value. This format fails if the STGM_CONVERT flag is not set.

    STGFMT_ANY = 4
    ' Still used for compatibility. For new code, use STGFMT_DOCFILE.

    STGFMT_DOCFILE = 5
    '  If the STGM_CONVERT flag is set and the file specified by pwcsName existed as either a stream-based compound file or a storage-based compound file; the file type is unchanged. If the file did not exist previously, a storage-based compound file is created.
End Enum


''' <summary>
''' These are bit values that can be combined with Or.
''' </summary>
<Flags()> _
Friend Enum StatFlag
    [Default] = 0
    NoName = 1
    NoOpen = 2
End Enum

''' <summary>
''' The explicit offsets pin both fields to 32 bits, matching the native layout. ulKind decides
''' how the value at offset 4 is read; this layout only fills the numeric identifier.
''' </summary>
<StructLayout(LayoutKind.Explicit)> _
Friend Structure PropSpec
    <FieldOffset(0)> _
    Public ulKind As Integer
    <FieldOffset(4)> _
    Public propertyID As Integer
End Structure

<Flags()> _
Friend Enum StgC
    [Default] = 0

    Overwrite = 1
    ' If there is an existing stream or storage with the same name, override it.

    OnlyIfCurrent = 2
    ' Returns STG_E_NOTCURRENT if the destination object has been modified since the next lower level was opened in transactioned mode.

    DangerouslyCommit = 4
    ' Commit changes even though the underlying file system may not support full transactioning semantics.

    Consolidate = 8
    ' If possible, arrange existing elements to reduce fragmentation, particularly fragmentation of the directory structure. 
End Enum
#End Region

#Region "Stating"

''' <summary>
''' Field order and sizes must match the native structure, because it is filled in by the
''' system.
''' </summary>
<StructLayout(LayoutKind.Sequential, Pack:=4)> _
Friend Structure StatPropSetStg
    Public fmtid As Guid 'The identifier for the property set contained in this property
    Public clsid As Guid ' The CLSID of the property set.
    Public grfFlags As Integer
    ''' <summary>
    ''' These three times are 64-bit FILETIME values (100-nanosecond ticks since 1601), which
    ''' DateTime.FromFileTime can convert.
    ''' </summary>
    Public mtime As Long
    Public ctime As Long
    Public atime As Long
    Public dwOSVersion As Integer  '// Low word: Zero for Win95; = Build Number for Windows NT

End Structure

Friend Structure StatPropStg
    ''' <summary>
    ''' The name can be Nothing when the property has only a numeric identifier.
    ''' </summary>
    <MarshalAs(UnmanagedType.LPWStr)> _
    Public lpwstrName As String 'Type: LPOLESTR Name of this property.
    Public propid As Integer ' Type: PROPID Property identifier of this property.
    ''' <summary>
    ''' VARTYPE is 16 bits wide, so Short keeps the size right.
    ''' </summary>
    Public vt As Short
End Structure
#End Region
