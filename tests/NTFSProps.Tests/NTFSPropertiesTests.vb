Imports System.IO
Imports NUnit.Framework
Imports NTFSProps

' No volume on this machine is NTFS, so each reader stops at the library's own volume check.
<TestFixture>
Public Class NTFSPropertiesTests
    Private file As String

    <SetUp>
    Public Sub MakeFile()
        file = Path.GetTempFileName()
    End Sub

    <TearDown>
    Public Sub RemoveFile()
        IO.File.Delete(file)
    End Sub

    <Test>
    Public Sub IsNTFS_FileOnThisMachine_False()
        Assert.That(NTFSProperties.IsNTFS(file), [Is].False)
    End Sub

    <Test>
    Public Sub GetFileSummaryInfo_NotNtfs_Refuses()
        Dim ex = Assert.Throws(Of Exception)(Sub() NTFSProperties.GetFileSummaryInfo(file))
        Assert.That(ex.Message, [Is].EqualTo("not an ntfs volume"))
    End Sub

    <Test>
    Public Sub GetFileCustomInfo_NotNtfs_Empty()
        Assert.That(NTFSProperties.GetFileCustomInfo(file, "Document Number"), [Is].EqualTo(""))
    End Sub

    ' STATPROPSETSTG: FILETIMEs are 4-byte aligned, so mtime follows grfFlags at 36 and the record is 64 bytes.
    <Test>
    Public Sub StatPropSetStg_MatchesNativeLayout()
        Dim t = GetType(NTFSProperties).Assembly.GetType("NTFSProps.StatPropSetStg")
        Assert.That(Runtime.InteropServices.Marshal.OffsetOf(t, "mtime").ToInt32(), [Is].EqualTo(36))
        Assert.That(Runtime.InteropServices.Marshal.SizeOf(t), [Is].EqualTo(64))
    End Sub
End Class
