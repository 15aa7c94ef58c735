Imports System.Runtime.InteropServices

''' <summary>
''' A 16-byte native property value whose eight bytes at offset 8 are read either as a pointer or as
''' a 64-bit number.
''' </summary>
<StructLayout(LayoutKind.Explicit, Size:=16)> _
Friend Structure [Variant]

    <FieldOffset(0)> _
    Private vt As Short

    <FieldOffset(8)> _
    Private Ptr As IntPtr

    <FieldOffset(8)> _
    Private [Long] As Long

    Public Function GetString() As String
        ' The buffer is freed after copying, so call this only once per value read.
        Dim result As String = Marshal.PtrToStringAnsi(Ptr)
        Marshal.FreeCoTaskMem(Ptr)
        Return result
    End Function

    Public Function GetDate() As Date
        Return Date.FromFileTimeUtc([Long])
    End Function

    Public Function GetInteger() As Integer
        ' Keeps the first four bytes of the payload in machine order; on little-endian systems,
        ' &H100000005 gives 5.
        Return BitConverter.ToInt32(BitConverter.GetBytes([Long]), 0)
    End Function

End Structure
