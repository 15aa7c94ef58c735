Imports System.IO
Imports AlleVia.Common
Imports SMAP6.Base.Cad
Imports SolidEdge.SolidEdgeFileProperties.Interop

''' <summary>The CAD client stand-in as 015's documents drive it, on part files made here.</summary>
<TestFixture>
Public Class CadTests
    ''' <summary>
    ''' Scratch folder of the running test: SetUp makes a new one before each test and TearDown
    ''' deletes it with everything in it.
    ''' </summary>
    Private dir As String

    <SetUp>
    Public Sub MakeDir()
        ' The GUID in "N" form is 32 hex digits without dashes, so each test gets a folder name no
        ' other test uses.
        dir = Path.Combine(Path.GetTempPath, "cad_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
    End Sub

    <TearDown>
    Public Sub RemoveDir()
        ' The shared client is quit before the folder is deleted. UseDB is shared and only the
        ' generation test switches it on, so it is switched back off here.
        CadServer.CADMan.Quit()
        DBCache.UseDB = False
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>An empty CAD file (a compound file).</summary>
    Private Function NewCadFile(name As String) As String
        Dim f As String = Path.Combine(dir, name)
        ' File.Create overwrites a file of the same name. The Using closes the stream before the
        ' path is returned, so later opens of the file find it closed.
        Using s As FileStream = File.Create(f)
            Call New NPOI.POIFS.FileSystem.POIFSFileSystem().WriteFileSystem(s)
        End Using
        Return f
    End Function

    ''' <summary>
    ''' A registered family template (two sizes; its characteristic Length, CAD variable L) generates the
    ''' part of a size, as the COM server does: the part from the data base, generated on a CAD client.
    ''' </summary>
    <Test>
    Public Sub AStandardPartIsGeneratedFromItsTemplate()
        ' Generation reads the part's record from a data base. So a new data base file is
        ' connected in the scratch folder and UseDB is switched on before the template is read.
        DBCreator.ConnectDB(dir, "smap.db", "", "", Cache.StdProperties, Settings.eTargetPlatform.Standard, True)
        DBCache.UseDB = True
        ' Both folders lie inside the scratch folder, so the template and the generated part are
        ' deleted by TearDown.
        Settings.StandardFolder = Path.Combine(dir, "std")
        Settings.GenFolder = Path.Combine(dir, "gen")
        Dim template As String = ScrewFamily.WriteTemplate()
        Dim cat As New Category
        ' Synchronize writes the category and its parts only after the template's stream has been
        ' read successfully.
        Assert.That(cat.ReadSmapInfo(template, False), [Is].True)
        cat.Synchronize()
        ' The category enumerates as DictionaryEntry pairs holding StdDocument values. First
        ' throws if no document has VariantID 1.
        Dim id As Integer = cat.Cast(Of DictionaryEntry).Select(Function(e) CType(e.Value, StdDocument)).First(Function(d) d.VariantID = 1).ID

        Dim part As New StdDocument(id)
        part.Generate(CadServer.CADMan, False, False)
        ' The generated file sits under GenFolder by branch and specification, and its file name
        ' is the part name in lower case: part M12x50 becomes Screws/ISO 4017/m12x50.par.
        Assert.That(part.FilePath.Replace("\", "/"), [Is].EqualTo(Path.Combine(Settings.GenFolder, "Screws", "ISO 4017", "m12x50.par")))
        Assert.That(File.Exists(part.FilePath), [Is].True)
        Dim gen As New SMAPInfo
        ' The stream written into the generated file is a single stream. The characteristic Length
        ' is held in metres, so the part value 0.05 matches the "50 mm" read as CAD variable L
        ' below.
        gen.Read(part.FilePath, False, False, True)
        Assert.That(gen.nStreamType, [Is].EqualTo(SMAPInfo.STREAM_TYPE.SINGLESTREAM))
        Assert.That(gen.ss.strAnyPartName, [Is].EqualTo("M12x50"))
        Assert.That(gen.pm.pds.Lang(0).strName, [Is].EqualTo("Length"))
        Assert.That(gen.pm.pds.Part(0).numVal, [Is].EqualTo(0.05).Within(0.000001))

        ' A new StdDocument reads the record again from the data base, so status OK shows that
        ' generation stored it.
        Assert.That(New StdDocument(id).StatusID, [Is].EqualTo(STATUS.OK))
        ' The generated file's own stream names the part it is (as PFCOM's SelectPart by file path reads it).
        Dim fromStream As StdDocument = StdDocument.GetStdDocFromStream(part.FilePath)
        Assert.That(DB.DBDoc.Get_DocID_By_GUIDVer(fromStream.GUIDVer), [Is].EqualTo(id))

        Dim pm As New PropMan
        ' ReadAllProps gives CAD variable L as a custom property with its unit text.
        CadServer.CADMan.ReadAllProps(pm, part.FilePath, True)
        Assert.That(pm.Custom("L"), [Is].EqualTo("50 mm"))
    End Sub

    <Test>
    Public Sub PropertiesOfAPartFileAreRead()
        Dim part As String = NewCadFile("bolt.par")
        Dim sets As New PropertySets
        ' The properties are written through the file-properties interop. Save and Close come
        ' before the CAD client reads the file.
        sets.Open(part)
        sets("ProjectInformation")("Document Number").Value = "DN-1"
        sets("ProjectInformation")("Revision Number").Value = "B"
        sets("SummaryInformation")("Title").Value = "Hex bolt"
        sets("Custom").Add("Finish", "zinc")
        sets.Save()
        sets.Close()
        Dim pm As New PropMan
        Assert.That(CadServer.CADMan.ReadAllProps(pm, part, True), [Is].True)
        ' Document Number, Revision Number and Title arrive as Cad_2, Cad_3 and Cad_4. FILENAME is
        ' the name without its extension.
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
        ' The client object is created and the assembly opened first, since CAD_Place places the
        ' part into the assembly that is open in the client.
        cad.CAD_Create_Object(False)
        cad.g_DocOpen(asm, False)
        Dim bolt As New FileDocument(part) With {.StatusID = STATUS.OK}
        Assert.That(bolt.CAD_Place(False, False), [Is].True)
        ' Saving under the same path writes the assembly back in place and closes it, so its links
        ' can then be read from the file.
        cad.g_SaveAsClose(asm, asm)
        Dim frame As New FileDocument(asm)
        Assert.That(frame.File_ReadMainLinks(), [Is].EqualTo(1))
        Assert.That(frame.Links(0).FilePath, [Is].EqualTo(part))
    End Sub
End Class
