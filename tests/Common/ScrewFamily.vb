' Shared by the SMAP6 tests: a family template of two screw sizes (M12x40 and M12x50; the characteristic
' Length, CAD variable L) with its SMAP stream, in the standard folder of the settings.
Imports System.IO
Imports AlleVia.Common
Imports SMAP6.Base
Imports SMAP6.Document

Public Module ScrewFamily
    ''' <summary>Writes Screws\ISO 4017\iso4017.par in Settings.StandardFolder and gives its path.</summary>
    Public Function WriteTemplate() As String
        ' Made with the stream library's package: it cannot read an empty compound file that NPOI wrote.
        Dim template As String = Path.Combine(Settings.StandardFolder, "Screws", "ISO 4017", "iso4017.par")
        Directory.CreateDirectory(Path.GetDirectoryName(template))
        OpenMcdf.RootStorage.Create(template, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.None).Dispose()
        Dim si As New SMAPInfo(SMAPInfo.STREAM_TYPE.MULTISTREAM)
        si.stream.SH.strPartVersion = "1.0"
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Screws\ISO 4017", "ISO 4017")
        si.pm.pds.Type.AddTypeRow(0, UNIT_CLASS.LENGTH, UNIT.MILLIMETER, "", "L", Guid.NewGuid.ToString("N"), 1, 1, 0, "")
        si.pm.pds.Lang.AddLangRow(0, Language.English, "Length")
        si.gs = New GenStream
        For i = 0 To 1
            si.ids.PartInfo.AddPartInfoRow(i, 1, Guid.NewGuid.ToString("N"))
            si.ids.PartLangInfo.AddPartLangInfoRow(i, Language.English, "M12x" & (40 + 10 * i), "m12x" & (40 + 10 * i) & ".par", "")
            si.pm.pds.Part.AddPartRow(0, i, 0.04 + 0.01 * i, "", 1, False)
            si.gs.gds.Vars.Rows.Add(i, "L", 40 + 10 * i, "mm")
        Next
        si.Write(template, False, True)
        Return template
    End Function
End Module
