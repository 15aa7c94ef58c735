' Declares COM interop bindings for structured-storage property sets, plus a PROPVARIANT mirror
' that converts values in both directions. A property set storage opens or creates a property
' storage for a format identifier, and that storage reads and writes PropVariant values addressed
' by PropSpec. Enumerators walk the entries of a set, a storage or a set storage. Members marked
' PreserveSig return the HRESULT as their integer result, so the caller tests it instead of the
' runtime raising an exception. FromObject fills a PropVariant before a write, and ToObject turns
' one back into a .NET value after a read.
Imports System.Runtime.InteropServices

<ComImport()>
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
<ComVisible(True)>
<Guid("00000138-0000-0000-C000-000000000046")>
Friend Interface IPropertyStorage

    ''' <summary>
    ''' The by-reference parameters point at a single PropSpec and a single PropVariant, which
    ''' matches a property count of one.
    ''' </summary>
    Function ReadMultiple(ByVal numProperties As Integer, ByRef propertySpecifications As PropSpec, <MarshalAs(UnmanagedType.Struct)> ByRef propertyValues As PropVariant) As Integer

    Function WriteMultiple(ByVal numProperties As Integer, <MarshalAs(UnmanagedType.Struct)> ByRef propertySpecification As PropSpec, ByRef propertyValues As PropVariant, ByVal propIDNameFirst As Integer) As Integer

    Function DeleteMultiple(ByVal cpspec As Integer, ByRef rgpspec As PropSpec) As Integer

    Function ReadPropertyNames(ByVal cpropid As Integer, ByRef rgpropid As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByRef rglpwstrName As String) As Integer

    Function WritePropertyNames(ByVal cpropid As Integer, ByRef rgpropid As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByRef rglpwstrName As String) As Integer

    Function DeletePropertyNames(ByVal cpropid As Integer, ByVal rgpropid As Integer) As Integer

    Function Commit(ByVal commitFlags As STGC) As Integer

    ''' <summary>
    ''' PreserveSig makes Revert return its HRESULT directly, so a failed revert shows up as a code
    ''' rather than an exception.
    ''' </summary>
    <PreserveSig()>
    Function Revert() As <MarshalAs(UnmanagedType.Error)> Integer

    Function [Enum](ByRef ppenum As IEnumSTATPROPSTG) As Integer

    Function SetTimes(ByVal pctime As ComTypes.FILETIME, ByVal patime As ComTypes.FILETIME, ByVal pmtime As ComTypes.FILETIME) As Integer

    Function SetClass(ByVal clsid As Guid) As Integer

    '''<summary>Stat</summary>
    <PreserveSig()>
    Function Stat(<Out()> ByRef pstatpsstg As STATPROPSETSTG) As Integer
End Interface

'''<summary>IEnumSTATPROPSTG</summary>
<ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("00000139-0000-0000-C000-000000000046"), System.Runtime.InteropServices.ComVisible(True)>
Friend Interface IEnumSTATPROPSTG

    ''' <summary>
    ''' celt is the number of entries requested, and pceltFetched reports how many arrived; with one
    ''' by-reference structure, one entry is fetched per call.
    ''' </summary>
    Function [Next](ByVal celt As Integer, <MarshalAs(UnmanagedType.Struct)> ByRef rgelt As STATPROPSTG, ByRef pceltFetched As Integer) As Integer

    Function Skip(ByVal celt As Integer) As Integer

    Function Reset() As Integer

    Function Clone(ByRef ppenum As IEnumSTATPROPSTG) As Integer

End Interface

'''<summary>IEnumSTATSTG</summary>
<ComImport(), ComVisible(True), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("0000000D-0000-0000-C000-000000000046")>
Friend Interface IEnumSTATSTG

    ''' <summary>
    ''' Every member here is PreserveSig, so S_FALSE (1) at the end of enumeration reaches the
    ''' caller as a return value and is not lost.
    ''' </summary>
    <PreserveSig()>
    Function [Next](ByVal celt As Integer, <MarshalAs(UnmanagedType.Struct)> ByRef rgelt As ComTypes.STATSTG, ByRef pceltFetched As Integer) As <MarshalAs(UnmanagedType.Error)> Integer

    <PreserveSig()>
    Function Skip(ByVal celt As Integer) As <MarshalAs(UnmanagedType.Error)> Integer

    <PreserveSig()>
    Function Reset() As <MarshalAs(UnmanagedType.Error)> Integer

    <PreserveSig()>
    Function Clone(ByRef ppenum As IEnumSTATSTG) As <MarshalAs(UnmanagedType.Error)> Integer

End Interface

'''<summary>IPropertySetStorage</summary>
<ComImport(), Guid("0000013A-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.ComVisible(True)>
Friend Interface IPropertySetStorage

    ''' <summary>
    ''' pclsid is a raw pointer, so IntPtr.Zero can be passed when no class identifier is wanted.
    ''' </summary>
    Function Create(<MarshalAs(UnmanagedType.Struct)> ByRef fmtid As Guid, ByVal pclsid As IntPtr, ByVal grfFlags As Integer, ByVal grfMode As Integer, ByRef propertyStorage As IPropertyStorage) As Integer

    ''' <summary>
    ''' PreserveSig lets the caller detect a property set that is absent from the file from the
    ''' returned code, without catching an exception.
    ''' </summary>
    <PreserveSig()>
    Function Open(<MarshalAs(UnmanagedType.Struct)> ByRef fmtid As Guid, ByVal grfMode As Integer, <MarshalAs(UnmanagedType.Interface)> ByRef propertyStorage As IPropertyStorage) As <MarshalAs(UnmanagedType.Error)> Integer

    <PreserveSig()>
    Function Delete(<MarshalAs(UnmanagedType.Struct)> ByRef fmtid As Guid) As <MarshalAs(UnmanagedType.Error)> Integer

    Function [Enum](ByRef ppenum As IEnumSTATPROPSETSTG) As Integer

End Interface

'''<summary>IEnumSTATPROPSETSTG</summary>
<ComImport(), Guid("0000013B-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.ComVisible(True)>
Friend Interface IEnumSTATPROPSETSTG

    Function [Next](ByVal celt As Integer, <MarshalAs(UnmanagedType.Struct)> ByRef rgelt As STATPROPSETSTG, ByRef pceltFetched As Integer) As Integer

    Function Skip(ByVal celt As Integer) As Integer

    Function Reset() As Integer

    Function Clone(ByRef ppenum As IEnumSTATPROPSETSTG) As Integer

End Interface

''' <summary>
''' Mirrors the native PROPVARIANT layout, with the type tag at offset 0 and the value union at
''' offset 8, past the tag and its reserved words. All value fields overlap, so only the one that
''' matches variantType is meaningful.
''' </summary>
<StructLayout(LayoutKind.Explicit)>
Friend Structure PropVariant

    <FieldOffset(0)>
    Friend variantType As VarEnum
    <FieldOffset(8)>
    Friend pointerValue As IntPtr

    <FieldOffset(8)>
    Friend byteValue As Byte

    <FieldOffset(8)>
    Friend shortValue As Short

    <FieldOffset(8)>
    Friend intValue As Integer

    <FieldOffset(8)>
    Friend longValue As Long

    <FieldOffset(8)>
    Friend singleValue As Single

    <FieldOffset(8)>
    Friend doubleValue As Double

    <FieldOffset(8)>
    Friend decimalValue As Decimal

    ''' <summary>
    ''' For VT_BLOB the byte count is read through intValue at offset 8 and the data pointer
    ''' through this field in a 32-bit process, or through blobValue64 in a 64-bit one, where
    ''' the pointer is aligned to offset 16.
    ''' </summary>
    <FieldOffset(12)>
    Friend blobValue As IntPtr

    <FieldOffset(16)>
    Friend blobValue64 As IntPtr

    ''' <summary>
    ''' When returnAllTypes is False, null, clipboard, blob and unrecognised values come back as
    ''' String.Empty, which suits display. When it is True, they come back as Nothing, a CLIPDATA, a
    ''' byte array or the raw pointer.
    ''' </summary>
    Friend Function ToObject(ByVal returnAllTypes As Boolean) As Object

        Select Case Me.variantType

            Case VarEnum.VT_BSTR, VarEnum.VT_LPWSTR
                ' Strings are read from the pointer at offset 8, and a zero pointer yields
                ' Nothing.
                Return Marshal.PtrToStringUni(pointerValue)
            Case VarEnum.VT_LPSTR
                Return Marshal.PtrToStringAnsi(Me.pointerValue)
            Case VarEnum.VT_FILETIME
                ' A zero or negative FILETIME is treated as unset, so a value of 0 returns
                ' String.Empty rather than a 1601 date.
                If Me.longValue > 0 Then Return DateTime.FromFileTime(Me.longValue) Else Return String.Empty
            Case VarEnum.VT_DATE
                ' An OLE date of 0 or less is treated as unset and returns String.Empty.
                If Me.doubleValue > 0 Then Return DateTime.FromOADate(Me.doubleValue) Else Return String.Empty
            Case VarEnum.VT_BOOL
                ' Only the low byte of the boolean is tested, so a native true of -1 (0xFFFF)
                ' reads as 255, which gives True.
                If Me.byteValue Then Return True Else Return False
            Case VarEnum.VT_EMPTY
                Return String.Empty
            Case VarEnum.VT_NULL
                If Not returnAllTypes Then
                    Return String.Empty
                Else
                    Return Nothing
                End If
            ' Signed and unsigned tags share the signed Integer field, so a VT_UI4 value of
            ' 4294967295 comes back as -1.
            Case VarEnum.VT_UI4, VarEnum.VT_UINT, VarEnum.VT_I4, VarEnum.VT_INT
                Return Me.intValue
            Case VarEnum.VT_UI2, VarEnum.VT_I2
                Return Me.shortValue
            Case VarEnum.VT_UI1, VarEnum.VT_I1
                Return Me.byteValue
            Case VarEnum.VT_UI8, VarEnum.VT_I8
                Return Me.longValue
            Case VarEnum.VT_R8
                Return Me.doubleValue
            Case VarEnum.VT_R4
                Return Me.singleValue
            Case VarEnum.VT_CLSID
                ' The pointer refers to a GUID in native memory, and it is copied into a managed
                ' Guid.
                Return Marshal.PtrToStructure(pointerValue, Type.GetType("System.Guid"))
            Case VarEnum.VT_CF
                If Not returnAllTypes Then
                    Return String.Empty
                Else
                    Dim clipboardData As New CLIPDATA
                    ' Only the CLIPDATA header is copied; the clipboard bytes stay in native
                    ' memory, referenced through pClipData.
                    clipboardData = DirectCast(Marshal.PtrToStructure(pointerValue, clipboardData.GetType()), CLIPDATA)
                    Return clipboardData
                End If
            Case VarEnum.VT_BLOB
                If Not returnAllTypes Then
                    Return String.Empty
                Else
                    ' intValue holds the byte count, so a count of 10 declares bytes(9), which is
                    ' ten elements. Ten bytes are then copied from the pointer that matches the
                    ' process bitness.
                    Dim bytes(intValue - 1) As Byte
                    Marshal.Copy(If(IntPtr.Size = 8, blobValue64, blobValue), bytes, 0, intValue)
                    Return bytes
                End If
            Case Else
                If Not returnAllTypes Then
                    Return String.Empty
                Else
                    ' Unhandled types hand back the raw pointer word as an IntPtr.
                    Return Me.pointerValue
                End If
        End Select

    End Function

    ''' <summary>
    ''' Types are matched exactly, so any type that is not listed, such as Decimal or UInteger,
    ''' reaches the exception at the end. The Guid and String branches allocate COM task memory that
    ''' the structure then points to, and that memory stays allocated until it is released.
    ''' </summary>
    Friend Sub FromObject(ByVal value As Object, ByVal unicode As Boolean)

        If IsNothing(value) Then
            variantType = VarEnum.VT_NULL
            pointerValue = IntPtr.Zero
        ElseIf value.GetType Is GetType(Boolean) Then
            variantType = VarEnum.VT_BOOL
            ' In Visual Basic, CByte(True) gives 255 in the low byte, which ToObject reads back as
            ' True.
            byteValue = CByte(CBool(value))
        ElseIf value.GetType Is GetType(Byte) Then
            variantType = VarEnum.VT_UI1
            byteValue = CByte(value)
        ElseIf value.GetType Is GetType(Date) Then
            variantType = VarEnum.VT_FILETIME
            ' ToFileTime converts the local time to UTC ticks, and FromFileTime in ToObject
            ' converts them back to local time.
            longValue = CDate(value).ToFileTime
        ElseIf value.GetType Is GetType(Double) Then
            variantType = VarEnum.VT_R8
            doubleValue = CDbl(value)
        ElseIf value.GetType Is GetType(Guid) Then
            Me.variantType = VarEnum.VT_CLSID
            Me.pointerValue = Marshal.AllocCoTaskMem(Marshal.SizeOf(value))
            Marshal.StructureToPtr(value, Me.pointerValue, True)
        ElseIf value.GetType Is GetType(Integer) Then
            Me.variantType = VarEnum.VT_I4
            ' The Integer is written through the 8-byte field, so a value of 5 also reads as 5
            ' through intValue, the low four bytes on little-endian hardware.
            Me.longValue = CInt(value)
        ElseIf value.GetType Is GetType(Long) Then
            Me.variantType = VarEnum.VT_I8
            Me.longValue = CLng(value)
        ElseIf value.GetType Is GetType(Short) Then
            Me.variantType = VarEnum.VT_I2
            ' A Short is widened into the 8-byte field, and shortValue reads its low two bytes
            ' back.
            Me.longValue = CShort(value)
        ElseIf value.GetType Is GetType(Single) Then
            Me.variantType = VarEnum.VT_R4
            Me.singleValue = CSng(value)
        ElseIf value.GetType Is GetType([String]) Then
            ' The unicode flag selects a wide string or one encoded in the system ANSI code page;
            ' characters outside that code page may not survive the ANSI branch.
            If unicode Then
                Me.variantType = VarEnum.VT_LPWSTR
                Me.pointerValue = Marshal.StringToCoTaskMemUni(value.ToString)
            Else
                Me.variantType = VarEnum.VT_LPSTR
                Me.pointerValue = Marshal.StringToCoTaskMemAnsi(value.ToString)
            End If
        Else
            ' Any value type not matched above, for example Decimal, stops here with an exception
            ' before the structure is used.
            Throw New System.ApplicationException("Type not supported")
        End If

    End Sub

End Structure
