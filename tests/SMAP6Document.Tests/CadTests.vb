Imports System.IO
Imports SMAP6.Base.Cad
Imports SolidEdge.SolidEdgeFileProperties.Interop

''' <summary>The CAD client stand-in as 015's documents drive it, on part files made here.</summary>
<TestFixture>
Public Class CadTests
    Private dir As String

    <SetUp>
    Public Sub MakeDir()
        dir = Path.Combine(Path.GetTempPath, "cad_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
    End Sub

    <TearDown>
    Public Sub RemoveDir()
        CadServer.CADMan.Quit()
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>An empty CAD file (a compound file).</summary>
    Private Function NewCadFile(name As String) As String
        Dim f As String = Path.Combine(dir, name)
        Using s As FileStream = File.Create(f)
            Call New NPOI.POIFS.FileSystem.POIFSFileSystem().WriteFileSystem(s)
        End Using
        Return f
    End Function

    <Test>
    Public Sub PropertiesOfAPartFileAreRead()
        Dim part As String = NewCadFile("bolt.par")
        Dim sets As New PropertySets
        sets.Open(part)
        sets("ProjectInformation")("Document Number").Value = "DN-1"
        sets("ProjectInformation")("Revision Number").Value = "B"
        sets("SummaryInformation")("Title").Value = "Hex bolt"
        sets("Custom").Add("Finish", "zinc")
        sets.Save()
        sets.Close()
        Dim pm As New PropMan
        Assert.That(CadServer.CADMan.ReadAllProps(pm, part, True), [Is].True)
        Assert.That(pm.Cad(CAD_ID.Cad_2), [Is].EqualTo("DN-1"))
        Assert.That(pm.Cad(CAD_ID.Cad_3), [Is].EqualTo("B"))
        Assert.That(pm.Cad(CAD_ID.Cad_4), [Is].EqualTo("Hex bolt"))
        Assert.That(pm.Std(FILE_ID.FILENAME), [Is].EqualTo("bolt"))
        Assert.That(pm.Custom("Finish"), [Is].EqualTo("zinc"))
    End Sub

    <Test>
    Public Sub APartIsPlacedIntoTheActiveAssembly()
        Dim asm As String = NewCadFile("frame.asm"), part As String = NewCadFile("bolt.par")
        Dim cad As CADClient = CadServer.CADMan
        cad.CAD_Create_Object(False)
        cad.g_DocOpen(asm, False)
        Dim bolt As New FileDocument(part) With {.StatusID = STATUS.OK}
        Assert.That(bolt.CAD_Place(False, False), [Is].True)
        cad.g_SaveAsClose(asm, asm)
        Dim frame As New FileDocument(asm)
        Assert.That(frame.File_ReadMainLinks(), [Is].EqualTo(1))
        Assert.That(frame.Links(0).FilePath, [Is].EqualTo(part))
    End Sub
End Class
