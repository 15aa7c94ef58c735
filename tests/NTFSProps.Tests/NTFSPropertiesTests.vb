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
End Class
