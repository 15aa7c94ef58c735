Imports System.IO
Imports AlleVia.Common

''' <summary>Exposes 015's reader of the 5.0 layout, whose Access calls also write that layout.</summary>
Public Class SMAPInfo50
    Inherits SMAPInfo
    Public Sub New(t As STREAM_TYPE)
        ' The stream type is passed through unchanged.
        MyBase.New(t)
    End Sub
    Public Sub Write50(file As String, streamName As String)
        ' The path is set before writing, and the writer is disposed only after Serialize50 has
        ' written the 5.0 layout under the given stream name.
        strStreamFilePath = file
        Dim sm As StreamMan = New SMAP6.Base.StreamWriter(file, streamName)
        Serialize50(sm, False)
        sm.Dispose()
    End Sub
End Class

<TestFixture>
Public Class StreamTests
    ''' <summary>
    ''' Files made by a test, deleted after each test.
    ''' </summary>
    Private ReadOnly files As New List(Of String)

    <TearDown>
    Public Sub RemoveFiles()
        files.ForEach(Sub(f) File.Delete(f))
        files.Clear()
    End Sub

    ''' <summary>An empty compound file stands for a part file.</summary>
    Private Function NewPart() As String
        Dim f As String = Path.Combine(Path.GetTempPath, "part_" & Guid.NewGuid.ToString("N") & ".par")
        ' A V3 compound file is created and closed at once, leaving an empty root storage to write
        ' streams into.
        OpenMcdf.RootStorage.Create(f, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.None).Dispose()
        files.Add(f)
        Return f
    End Function

    ''' <summary>A part file with one part in two languages and one characteristic.</summary>
    Private Function SinglePart() As String
        Dim f = NewPart()
        ' One part in German and English, with a part GUID and one characteristic "d": its part
        ' value is 0.012 and one further value is 0.014.
        Dim si As New SMAPInfo(SMAPInfo.STREAM_TYPE.SINGLESTREAM)
        With si.stream.SH
            .nCatalogID = CAT_ID.cidPipeStream
            .strPartVersion = "2.10"
            .dtPartDate = #3/4/2020 10:30:00 AM#
            .strPreviewCode = "P7"
            .bCopyToWorkingFolder = True
            .nCadType = CAD_TYPE.SolidEdge
        End With
        si.ids.LangInfo.AddLangInfoRow(Language.German, "Normteile\Schrauben", "DIN 933")
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Standard\Screws", "DIN 933")
        si.ids.PartInfo.AddPartInfoRow(0, 3, "0123456789abcdef0123456789abcdef")
        si.ids.PartLangInfo.AddPartLangInfoRow(0, Language.German, "Schraube M12 Größe", "m12.par", "C:\parts")
        si.pm.pds.Type.AddTypeRow(1, 1, 1, "", "d", "fedcba9876543210fedcba9876543210", 1, 2, 0, "")
        si.pm.pds.Lang.AddLangRow(1, Language.German, "Durchmesser")
        si.pm.pds.Part.AddPartRow(1, 0, 0.012, "", 1, False)
        si.pm.pds.Val.AddValRow(1, 0, 1, 0.014, "", 1)
        si.Write(f, False, True)
        Return f
    End Function

    <Test>
    Public Sub SinglePartIsWrittenAndReadBack()
        Dim back As New SMAPInfo
        back.Read(SinglePart(), False, False, True)
        Assert.That(back.nStreamType, [Is].EqualTo(SMAPInfo.STREAM_TYPE.SINGLESTREAM))
        ' Writing produces layout version 10.0. The languages come back in the order they were
        ' added.
        Assert.That(back.StreamVersion, [Is].EqualTo(New Version(10, 0)))
        With back.stream.SH
            Assert.That(.nCatalogID, [Is].EqualTo(CAT_ID.cidPipeStream))
            Assert.That(.strPartVersion, [Is].EqualTo("2.10"))
            Assert.That(.dtPartDate, [Is].EqualTo(#3/4/2020 10:30:00 AM#))
            Assert.That(.strPreviewCode, [Is].EqualTo("P7"))
            Assert.That(.bCopyToWorkingFolder, [Is].True)
            Assert.That(.nCadType, [Is].EqualTo(CAD_TYPE.SolidEdge))
        End With
        Assert.That(back.Langs, [Is].EqualTo(New Language() {Language.German, Language.English}))
        Assert.That(back.ids.PartInfo(0).guidPart, [Is].EqualTo("0123456789abcdef0123456789abcdef"))
        Assert.That(back.ids.PartLangInfo(0).strPartName, [Is].EqualTo("Schraube M12 Größe"))
        Assert.That(back.pm.pds.Lang(0).strName, [Is].EqualTo("Durchmesser"))
        Assert.That(back.pm.pds.Type(0).nValSum, [Is].EqualTo(2))
        Assert.That(back.pm.pds.Part(0).numVal, [Is].EqualTo(0.012))
        Assert.That(back.pm.pds.Val(0).numVal, [Is].EqualTo(0.014))
    End Sub

    <Test>
    Public Sub HeaderOnlyReadLeavesThePartsOut()
        Dim back As New SMAPInfo
        ' With the second argument True, only the header, the language rows and the characteristic
        ' names are read, and the part and value rows stay empty.
        back.Read(SinglePart(), True, False, True)
        Assert.That(back.stream.SH.strPreviewCode, [Is].EqualTo("P7"))
        Assert.That(back.ids.LangInfo.Count, [Is].EqualTo(2))
        Assert.That(back.ids.PartInfo.Count + back.ids.PartLangInfo.Count, [Is].EqualTo(0))
        Assert.That(back.pm.pds.Lang(0).strName, [Is].EqualTo("Durchmesser"))
        Assert.That(back.pm.pds.Part.Count + back.pm.pds.Val.Count, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub MultiPartIsWrittenWithItsGenerationData()
        Dim f = NewPart()
        ' Two parts, each with a name, plus generation data: a variable Ø of 0.05 in mm, read back
        ' with the multi stream.
        Dim si As New SMAPInfo(SMAPInfo.STREAM_TYPE.MULTISTREAM)
        si.stream.SH.strPartVersion = "1.5"
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Pipes", "")
        For i = 0 To 1
            si.ids.PartInfo.AddPartInfoRow(i, i, [Global].EMPTY_GUID)
            si.ids.PartLangInfo.AddPartLangInfoRow(i, Language.English, "Pipe " & i, "", "")
        Next
        si.gs = New GenStream
        si.gs.gds.Vars.Rows.Add(1, "Ø", 0.05, "mm")
        si.Write(f, False, True)
        Dim back As New SMAPInfo
        back.Read(f, False, False, True)
        Assert.That(back.nStreamType, [Is].EqualTo(SMAPInfo.STREAM_TYPE.MULTISTREAM))
        Assert.That(back.ids.PartLangInfo(1).strPartName, [Is].EqualTo("Pipe 1"))
        Assert.That(back.gs.gds.Vars(0).strVariable, [Is].EqualTo("Ø"))
        Assert.That(back.gs.gds.Vars(0).nValue, [Is].EqualTo(0.05))
    End Sub

    <Test>
    Public Sub GenStreamOfVersion50IsReadInCyrillicAndConverted()
        Dim f = NewPart()
        Dim old As New GenStreamSet55
        old.Props.Rows.Add(4, 0, [Global].OLD_FILE_ID.MAT, "", "Сталь")
        Dim sm As StreamMan = New SMAP6.Base.StreamWriter(f, "GENSTREAM")
        ' The old data set is written as GENSTREAM in version 5.0 with the Russian character set.
        ' Access comes before nCharSet, which must be set before serializing. GenStream.Read turns
        ' it into the current data with the text intact.
        sm.Access(New Version(5, 0))
        sm.nCharSet = CHAR_SET.aRus
        Call New Serialization50().SerializeDataSet(old, sm)
        sm.Dispose()
        Dim gs As New GenStream
        gs.Read(f)
        Assert.That(gs.gds.Props(0).strValue, [Is].EqualTo("Сталь"))
        Assert.That(gs.gds.Props(0).idProp, [Is].EqualTo(4))
    End Sub

    <Test>
    Public Sub BoltAndPipingStreamsAreWrittenAndReadBack()
        Dim f = NewPart()
        Dim bc As New BCStream
        ' The bolt stream and the piping stream go into the same file, and each is read back on
        ' its own.
        bc.bcs.Var.AddVarRow(0, BCStream.BC_ATTR.BS_L, "", 0.04, 1, 1)
        bc.Write(f)
        Dim pip As New PipingStream
        pip.pps.CS.AddCSRow(1, "Inlet Ø")
        pip.pps.Var.AddVarRow(0, 1, "DN", "", 0.1, 1)
        pip.Write(f)
        Dim bcBack As New BCStream
        bcBack.Read(f)
        Assert.That(bcBack.bcs.Var.FindByidVariantidAttr(0, BCStream.BC_ATTR.BS_L).numVal, [Is].EqualTo(0.04))
        Dim pipBack As New PipingStream
        pipBack.Read(f)
        ' The piping stream keeps its texts in ASCII.
        Assert.That(pipBack.pps.CS(0).strName, [Is].EqualTo("Inlet ?"))
        Assert.That(pipBack.pps.Var(0).numVal, [Is].EqualTo(0.1))
    End Sub

    <Test>
    Public Sub Layout50UnderAnOlderNameIsRead()
        Dim f = NewPart()
        ' The 5.0 layout under the name SMAPSTREAM is still found by Read, which reports version
        ' 5.0.
        Dim si As New SMAPInfo50(SMAPInfo.STREAM_TYPE.SINGLESTREAM)
        si.stream.SH.strPartVersion = "3.20"
        si.stream.SH.dtPartDate = #1/2/2003#
        si.Write50(f, "SMAPSTREAM")
        Dim back As New SMAPInfo
        back.Read(f, False, False, True)
        Assert.That(back.StreamVersion, [Is].EqualTo(New Version(5, 0)))
        Assert.That(back.nStreamType, [Is].EqualTo(SMAPInfo.STREAM_TYPE.SINGLESTREAM))
        Assert.That(back.stream.SH.strPartVersion, [Is].EqualTo("3.20"))
        Assert.That(back.stream.SH.dtPartDate, [Is].EqualTo(#1/2/2003#))
    End Sub

    <Test>
    Public Sub MissingStreams()
        Dim f = NewPart()
        ' On an empty file, SMAPInfo.Read throws StreamNotFoundException and GenStream.Read throws
        ' StreamReadException. HasStream is False until Write and False again after Delete.
        Assert.Throws(Of StreamNotFoundException)(Sub() Call New SMAPInfo().Read(f, False, False, True))
        Dim gs As New GenStream
        Assert.That(gs.HasStream(f), [Is].False)
        Assert.Throws(Of StreamReadException)(Sub() gs.Read(f))
        gs.Write(f)
        Assert.That(gs.HasStream(f), [Is].True)
        SMAPInfo.DeleteAll(f)
        gs.Delete(f)
        Assert.That(gs.HasStream(f), [Is].False)
    End Sub

    <Test>
    Public Sub EmptyBoltStreamIsRead()
        Dim f = NewPart()
        ' A bolt stream written with nothing in it reads back with zero parts.
        Call New BCStream().Write(f)
        Dim back As New BCStream
        back.Read(f)
        Assert.That(back.nPartCount, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub NamesWrittenBackAsReadKeepThePartGuid()
        Dim si As New SMAPInfo(SMAPInfo.STREAM_TYPE.SINGLESTREAM)
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Screws", "")
        si.ids.PartInfo.AddPartInfoRow(0, 0, "0123456789abcdef0123456789abcdef")
        si.ids.PartLangInfo.AddPartLangInfoRow(0, Language.English, "Screw", "sub/m12.par", "C:/parts")
        Dim ld As LangData = si.ss.LD(Language.English)
        ' Giving file name and folder their own values must leave the part's GUID unchanged.
        ld.strPartFileName = ld.strPartFileName
        ld.strPartFolder = ld.strPartFolder
        Assert.That(si.ids.PartInfo(0).guidPart, [Is].EqualTo("0123456789abcdef0123456789abcdef"))
    End Sub

    <Test>
    Public Sub APartInOneOtherLanguageIsShownInThatLanguage()
        Dim si As New SMAPInfo(SMAPInfo.STREAM_TYPE.SINGLESTREAM)
        si.ids.LangInfo.AddLangInfoRow(Language.German, "Normteile\Schrauben", "DIN 933")
        si.ids.PartLangInfo.AddPartLangInfoRow(0, Language.German, "Schraube M12", "m12.par", "C:\parts")
        ' With only German rows, LD without a language gives the German part name.
        Assert.That(si.ss.LD.strPartName, [Is].EqualTo("Schraube M12"))
    End Sub
End Class
