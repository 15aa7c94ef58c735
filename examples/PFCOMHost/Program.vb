' Plays a host of the PFCOM server (a CAD journal or an automation client). It first makes a SMAP site in
' the folder of the first argument through the suite's own classes: the settings (SMAP6.Base), the data base
' (made by PFCOM's SaveSettings) and a screw family of two sizes registered from its template (015's
' Category). Then it creates PFCOM by its ProgId and calls its jobs.
'   xvfb-run -a mono PFCOMHost.exe /tmp/pfcomhost
Imports SMAP6.Base
Imports SMAP6.Document

Module Program
    Sub Main(args As String())
        Dim dir As String = Path.GetFullPath(If(args.Length > 0, args(0), "pfcomhost"))
        Dim template As String = MakeSite(dir)
        Dim messages As New MemoryLogMan ' the server's messages, printed here instead of shown in message boxes
        SharedLogBase.lm = messages

        Dim pf As Object = CreateObject("SMAP6.COM.PFCOM")
        Console.WriteLine("LoadSettings: " & pf.LoadSettings(dir) & " (data base " & pf.DBName & ")")
        Dim docs(,) As String = pf.GetDocByGUID(Nothing, Nothing, 1) ' every part, by part name
        For i = 0 To docs.GetUpperBound(0)
            Console.WriteLine("GetDocByGUID: part {0} {1}, GUID;version {2}, status {3}", docs(i, 0), docs(i, 4), docs(i, 1), docs(i, 6))
        Next
        Dim id As Integer = CInt(docs(0, 0))
        Dim doc() As String = pf.GetDocByID(id)
        Console.WriteLine("GetDocByID: {0} in category {1}, file {2}", doc(4), doc(7), doc(2))
        Dim props(,) As String = pf.GetDocPropsByID(id)
        For i = 0 To props.GetUpperBound(1)
            If props(5, i) = "20" Then Console.WriteLine("GetDocPropsByID: {0} = {1} (CAD variable {2})", props(1, i), props(2, i), props(6, i))
        Next
        Console.WriteLine("GetLicense: " & pf.GetLicense(id).ToString)
        pf.PFFilter = New String() {"select aGUID from documents"} ' without a filter SelectPart shows no window
        Console.WriteLine("SelectPart: " & pf.SelectPart(id) & " (" & messages.ToString & ")")
        Dim file As String = pf.GeneratePart(id, False)
        Console.WriteLine("GeneratePart: " & file & If(System.IO.File.Exists(file), "", " (missing)"))
        Console.WriteLine("IsStandardPart: generated {0}, template {1}", pf.IsStandardPart(file).ToString, pf.IsStandardPart(template).ToString)
        Dim guid As String = EMPTY_GUID
        pf.AssignPropGUID("Coating", PROP_CLASS.CUSTOM, guid)
        Console.WriteLine("AssignPropGUID: Coating " & guid)
        Dim rows(,) As Object = pf.SelectFromAppDB("select 6 * 7")
        Console.WriteLine("SelectFromAppDB: " & rows(0, 0) & "; on a SMAP table: " & If(pf.SelectFromAppDB("select * from documents") Is Nothing, "refused", "answered"))
        pf.Dispose()
    End Sub

    ''' <summary>The SMAP site a setup and an administrator leave; gives the family template's path.</summary>
    Function MakeSite(dir As String) As String
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Settings.SMAPFolder = dir
        Settings.DBServer = dir
        Settings.DBName = Path.Combine(dir, "smap.db")
        Settings.GenFolder = Path.Combine(dir, "gen")
        Settings.StandardFolder = Path.Combine(dir, "std")
        Settings.GUIDAuthorityMode = GUID_AUTHORITY.GUIDDB
        Settings.GUIDDBName = Path.Combine(dir, "guids.db")
        Settings.SaveSettings()
        Dim admin As Object = CreateObject("SMAP6.COM.PFCOM")
        admin.LoadSettings(dir)
        admin.SaveSettings() ' makes the data base
        DBCache.UseDB = True

        Dim template As String = Path.Combine(Settings.StandardFolder, "Screws", "ISO 4017", "iso4017.par")
        Directory.CreateDirectory(Path.GetDirectoryName(template))
        OpenMcdf.RootStorage.Create(template, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.None).Dispose()
        Dim si As New SMAPInfo(SMAPInfo.STREAM_TYPE.MULTISTREAM)
        si.stream.SH.strPartVersion = "1.0"
        si.ids.LangInfo.AddLangInfoRow(AlleVia.Common.Language.English, "Screws\ISO 4017", "ISO 4017")
        si.pm.pds.Type.AddTypeRow(0, UNIT_CLASS.LENGTH, UNIT.MILLIMETER, "", "L", System.Guid.NewGuid.ToString("N"), 1, 1, 0, "")
        si.pm.pds.Lang.AddLangRow(0, AlleVia.Common.Language.English, "Length")
        si.gs = New GenStream
        For i = 0 To 1
            si.ids.PartInfo.AddPartInfoRow(i, 1, System.Guid.NewGuid.ToString("N"))
            si.ids.PartLangInfo.AddPartLangInfoRow(i, AlleVia.Common.Language.English, "M12x" & (40 + 10 * i), "m12x" & (40 + 10 * i) & ".par", "")
            si.pm.pds.Part.AddPartRow(0, i, 0.04 + 0.01 * i, "", 1, False)
            si.gs.gds.Vars.Rows.Add(i, "L", 40 + 10 * i, "mm")
        Next
        si.Write(template, False, True)
        Dim cat As New Category
        cat.ReadSmapInfo(template, False)
        cat.Catalog = Licensing.LIC_PRODUCTS.LP_PM_ACCESS
        cat.Synchronize()
        Return template
    End Function
End Module
