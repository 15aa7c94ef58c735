Imports AlleVia.Common
Imports Microsoft.Win32
Imports Mono.Data.Sqlite
Imports SMAP6.COM

''' <summary>
''' PFCOM's file registration on a site where the SmapX wrapper is installed (HKLM\SOFTWARE\SMAP6 UseSmapX
''' names its assembly, here the stand-in beside the tests): a family template and a single part with
''' bolted-connection data, registered into the site's UGS application data base.
''' </summary>
<TestFixture, NonParallelizable>
Public Class RegistrationTests
    ''' <summary>
    ''' The site folder of this fixture. RemoveSite deletes it.
    ''' </summary>
    Private Shared ReadOnly dir As String = Path.Combine(Path.GetTempPath, "pfreg_" & Guid.NewGuid.ToString("N"))
    Private Const LIC_KEY As String = "Software\SMAP6\Licensing", TOP_KEY As String = "SOFTWARE\SMAP6"
    ''' <summary>
    ''' Each holds Nothing when the value was absent, and the teardown then deletes the value
    ''' instead of restoring it.
    ''' </summary>
    Private savedFolder, savedSmapX As Object
    Private pf As PFCOM
    Private template, part As String
    ''' <summary>
    ''' The GUIDs of the two family variants, written as 32-digit "N" strings, which serve as the
    ''' aGUID keys in ugs_bc.
    ''' </summary>
    Private variants As Guid()

    <OneTimeSetUp>
    Public Sub NewSite()
        savedFolder = Registry.CurrentUser.CreateSubKey(LIC_KEY).GetValue("SMAPFolder")
        savedSmapX = Registry.LocalMachine.CreateSubKey(TOP_KEY).GetValue("UseSmapX")
        Settings.SMAPFolder = dir
        Settings.DBServer = dir
        Settings.DBName = Path.Combine(dir, "smap.db")
        ' A bare file name is used here; BoltLength opens it as ugs.db inside dir.
        Settings.UGSAppDBName = "ugs.db"
        Settings.GenFolder = Path.Combine(dir, "gen")
        Settings.StandardFolder = Path.Combine(dir, "std")
        Settings.GUIDAuthorityMode = GUID_AUTHORITY.GUIDDB
        Settings.GUIDDBName = Path.Combine(dir, "guids.db")
        Assert.That(Settings.SaveSettings(), [Is].True)
        ' The client knows the site only through the wrapper, which reads the site's settings.
        Settings.DBName = ""
        Settings.UGSAppDBName = ""
        ' This writes the site folder into the user's licensing key, which the teardown restores.
        Dim lic As New Licensing.LicenseClient With {.SMAPFolder = dir}
        lic.SaveSMAPFolder()
        ' UseSmapX names the wrapper assembly file in the test output folder.
        Registry.LocalMachine.CreateSubKey(TOP_KEY).SetValue("UseSmapX", Path.Combine(TestContext.CurrentContext.TestDirectory, "AlleVia.SmapX.SolidEdge.dll"))
        pf = New PFCOM

        template = Path.Combine(Settings.StandardFolder, "Bolts", "ISO 4014", "iso4014.par")
        variants = {Guid.NewGuid, Guid.NewGuid}
        Directory.CreateDirectory(Path.GetDirectoryName(template))
        ' An empty compound file comes first; SMAPInfo and BCStream then write their streams into
        ' it.
        OpenMcdf.RootStorage.Create(template, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.None).Dispose()
        Dim si As New SMAPInfo(SMAPInfo.STREAM_TYPE.MULTISTREAM)
        si.stream.SH.strPartVersion = "1.0"
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Bolts\ISO 4014", "ISO 4014")
        Dim bc As New BCStream
        For i = 0 To 1
            ' Variant i gets VariantID i, the GUID variants(i), the part name M12x(40 + 10 * i)
            ' and bolt length 0.04 + 0.01 * i. For i = 1 that gives M12x50 and 0.05.
            si.ids.PartInfo.AddPartInfoRow(i, 1, variants(i).ToString("N"))
            si.ids.PartLangInfo.AddPartLangInfoRow(i, Language.English, "M12x" & (40 + 10 * i), "m12x" & (40 + 10 * i) & ".par", "")
            bc.bcs.Var.AddVarRow(i, BCStream.BC_ATTR.BS_L, "", 0.04 + 0.01 * i, 1, 1)
        Next
        si.Write(template, False, True)
        bc.Write(template)

        part = Path.Combine(dir, "bolt.par")
        OpenMcdf.RootStorage.Create(part, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.None).Dispose()
        si = New SMAPInfo(SMAPInfo.STREAM_TYPE.SINGLESTREAM)
        si.stream.SH.strPartVersion = "1.0"
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Bolts", "Bolt")
        ' This is the same GUID string that ASinglePartIsRegistered asks BoltLength for.
        si.ids.PartInfo.AddPartInfoRow(0, 1, "0123456789abcdef0123456789abcdef")
        si.ids.PartLangInfo.AddPartLangInfoRow(0, Language.English, "Bolt M8", "bolt.par", "")
        si.Write(part, False, True)
        bc = New BCStream
        ' The single part's bolt length, 0.03, is what its registration must store.
        bc.bcs.Var.AddVarRow(0, BCStream.BC_ATTR.BS_L, "", 0.03, 1, 1)
        bc.Write(part)
    End Sub

    <OneTimeTearDown>
    Public Sub RemoveSite()
        pf.Dispose()
        Using k = Registry.LocalMachine.CreateSubKey(TOP_KEY)
            If savedSmapX Is Nothing Then k.DeleteValue("UseSmapX", False) Else k.SetValue("UseSmapX", savedSmapX)
        End Using
        Using k = Registry.CurrentUser.CreateSubKey(LIC_KEY)
            If savedFolder Is Nothing Then k.DeleteValue("SMAPFolder", False) Else k.SetValue("SMAPFolder", savedFolder)
        End Using
        ' PFCOM keeps the wrapper for the process: the other tests run without it.
        For Each f In {"bUseWrapper", "wrapperIsSmapX", "oWrapper"}
            ' The static fields are set back to Nothing by reflection. A misspelt name would make
            ' GetField return Nothing and the loop throw.
            GetType(PFCOM).GetField(f, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        Next
        Settings.UGSAppDBName = ""
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>The bolt length the UGS application data base holds for a part GUID; Nothing for none.</summary>
    Private Shared Function BoltLength(guid As String) As Object
        ' FailIfMissing makes a missing file throw instead of being created empty.
        Using c As New SqliteConnection("FailIfMissing=True;Data Source=" & Path.Combine(dir, "ugs.db"))
            c.Open()
            Using cmd = c.CreateCommand
                cmd.CommandText = "SELECT bltd_l FROM ugs_bc WHERE aGUID = @g"
                cmd.Parameters.AddWithValue("@g", guid)
                ' ExecuteScalar returns the first column of the first row, or Nothing when no row
                ' matches.
                Return cmd.ExecuteScalar
            End Using
        End Using
    End Function

    <Test>
    Public Sub ASinglePartIsRegistered()
        ' Guid.Empty is passed because a single part has no variant to pick.
        Assert.That(pf.RegisterFile(part, Guid.Empty), [Is].True)
        Assert.That(BoltLength("0123456789abcdef0123456789abcdef"), [Is].EqualTo(0.03).Within(0.000001))
    End Sub

    <Test>
    Public Sub AFamilyVariantIsRegisteredAndReadAnewOnceTheFileIsFinished()
        Assert.That(pf.RegisterFile(template, variants(1)), [Is].True)
        Assert.That(BoltLength(variants(1).ToString("N")), [Is].EqualTo(0.05).Within(0.000001))
        ' The family's bolt length changes while the file is still being registered, then once it is finished.
        Dim bc As New BCStream
        bc.bcs.Var.AddVarRow(1, BCStream.BC_ATTR.BS_L, "", 0.055, 1, 1)
        ' Only variant 1's row is written, now with 0.055 in place of 0.05.
        bc.Write(template)
        Assert.That(pf.RegisterFile(template, variants(1)), [Is].True)
        ' The file is still being registered, so its new data is not read and the length stays
        ' 0.05.
        Assert.That(BoltLength(variants(1).ToString("N")), [Is].EqualTo(0.05).Within(0.000001))
        pf.FinishRegisterFile(template)
        ' After FinishRegisterFile the next registration reads the file anew and stores 0.055.
        Assert.That(pf.RegisterFile(template, variants(1)), [Is].True)
        Assert.That(BoltLength(variants(1).ToString("N")), [Is].EqualTo(0.055).Within(0.000001))
        ' Finishing again leaves the template finished for the other tests.
        pf.FinishRegisterFile(template)
    End Sub

    <Test>
    Public Sub AnUnregisteredVariantLeavesTheDataBase()
        ' Variant 0 is registered and finished first, so its row exists before the removal.
        pf.RegisterFile(template, variants(0))
        pf.FinishRegisterFile(template)
        Assert.That(BoltLength(variants(0).ToString("N")), [Is].Not.Null)
        ' UnRegisterFile works from the variant's GUID alone and removes its bolt row.
        Assert.That(pf.UnRegisterFile(variants(0)), [Is].True)
        Assert.That(BoltLength(variants(0).ToString("N")), [Is].Null)
    End Sub
End Class
