Imports AlleVia.Common
Imports Microsoft.Win32
Imports SMAP6.COM

''' <summary>
''' The jobs of the PFCOM server on a SMAP folder made here: its settings, the data base that PFCOM's
''' SaveSettings makes, and a family template of two sizes registered through 015's Category.
''' </summary>
<TestFixture, NonParallelizable>
Public Class PFCOMTests
    ''' <summary>
    ''' The site folder of this fixture. RemoveSite deletes it with everything in it.
    ''' </summary>
    Private Shared ReadOnly dir As String = Path.Combine(Path.GetTempPath, "pfcom_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Only SMAPFolder under LIC_KEY and DBType under TOP_KEY are saved before the tests and
    ''' restored afterwards.
    ''' </summary>
    Private Const LIC_KEY As String = "Software\SMAP6\Licensing", TOP_KEY As String = "SOFTWARE\SMAP6"
    ''' <summary>
    ''' The file is written and deleted only when it did not already exist, which ownMerk records.
    ''' </summary>
    Private Shared ReadOnly merkFile As String = Path.Combine(Application.StartupPath, "merklng.xml")
    ''' <summary>
    ''' Each holds Nothing when the value was absent, and Restore then deletes the value instead of
    ''' writing it.
    ''' </summary>
    Private savedFolder, savedDBType As Object
    Private ownMerk As Boolean
    Private pf As PFCOM
    Private template As String
    ''' <summary>
    ''' The document ids of the two family variants, ordered by VariantID. The tests expect ids(0)
    ''' to be M12x40 and ids(1) to be M12x50.
    ''' </summary>
    Private ids As Integer()
    Private cat As Category

    <OneTimeSetUp>
    Public Sub NewSite()
        ' The predefined characteristics (none) that 015 reads beside the program when it reads a SMAP stream.
        ownMerk = Not System.IO.File.Exists(merkFile)
        If ownMerk Then System.IO.File.WriteAllText(merkFile, "<MerkLng />")
        ' CreateSubKey opens the key, or creates it if missing. The values are read before any
        ' save can overwrite them.
        savedFolder = Registry.CurrentUser.CreateSubKey(LIC_KEY).GetValue("SMAPFolder")
        savedDBType = Registry.LocalMachine.CreateSubKey(TOP_KEY).GetValue("DBType")
        ' The settings a SMAP setup leaves in the SMAP folder; PFCOM saves them anew, which makes the data base.
        Settings.SMAPFolder = dir
        Settings.DBServer = dir
        Settings.DBName = Path.Combine(dir, "smap.db")
        Settings.GenFolder = Path.Combine(dir, "gen")
        Settings.StandardFolder = Path.Combine(dir, "std")
        Settings.GUIDAuthorityMode = GUID_AUTHORITY.GUIDDB
        Settings.GUIDDBName = Path.Combine(dir, "guids.db")
        Assert.That(Settings.SaveSettings(), [Is].True)
        pf = New PFCOM
        ' Both calls return 0 on success. LoadSettings reads what Settings.SaveSettings just
        ' wrote, so the order of these steps matters.
        Assert.That(New Integer() {pf.LoadSettings(dir), pf.SaveSettings()}, [Is].EqualTo(New Integer() {0, 0}))
        DBCache.UseDB = True

        template = ScrewFamily.WriteTemplate()
        cat = New Category
        ' ReadSmapInfo reads the template's SMAP info. Synchronize then stores its documents,
        ' which is what makes the two variant ids exist.
        Assert.That(cat.ReadSmapInfo(template, False), [Is].True)
        cat.Catalog = Licensing.LIC_PRODUCTS.LP_PM_ACCESS
        cat.Synchronize()
        ' The Category enumerates as DictionaryEntry items with StdDocument values. Sorting by
        ' VariantID fixes which id lands at index 0.
        ids = cat.Cast(Of DictionaryEntry).Select(Function(e) CType(e.Value, StdDocument)).OrderBy(Function(d) d.VariantID).Select(Function(d) d.ID).ToArray
    End Sub

    <OneTimeTearDown>
    Public Sub RemoveSite()
        ' pf is disposed before its folder and the registry values are cleaned up.
        pf.Dispose()
        DBCache.UseDB = False
        Restore(Registry.CurrentUser, LIC_KEY, "SMAPFolder", savedFolder)
        Restore(Registry.LocalMachine, TOP_KEY, "DBType", savedDBType)
        Directory.Delete(dir, True)
        If ownMerk Then System.IO.File.Delete(merkFile)
    End Sub

    Private Shared Sub Restore(root As RegistryKey, key As String, name As String, value As Object)
        Using k = root.CreateSubKey(key)
            ' DeleteValue with False does not throw when the value is already gone.
            If value Is Nothing Then k.DeleteValue(name, False) Else k.SetValue(name, value)
        End Using
    End Sub

    <Test>
    Public Sub SettingsAreSavedAndLoadedBack()
        ' Two separate instances are used; b can only see a's Prefix and UseIdenticalParts through
        ' what a's SaveSettings wrote.
        Dim a As New PFCOM
        a.LoadSettings(dir)
        a.Prefix = "_"
        a.UseIdenticalParts = True
        Assert.That(a.SaveSettings(), [Is].EqualTo(0))
        Dim b As New PFCOM
        Assert.That(b.LoadSettings(dir), [Is].EqualTo(0))
        Assert.That(New Object() {b.Prefix, b.UseIdenticalParts, b.DBName, b.StandardFolder}, [Is].EqualTo(New Object() {"_", True, Settings.DBName, Path.Combine(dir, "std")}))
        ' Saving settings also leaves the folder in the user's licensing key.
        Assert.That(Registry.CurrentUser.OpenSubKey(LIC_KEY).GetValue("SMAPFolder"), [Is].EqualTo(dir))
    End Sub

    <Test>
    Public Sub DocumentsAreReadByIdByGuidAndWithTheirProperties()
        Dim doc = pf.GetDocByID(ids(1))
        ' GetDocByID gives a string array in which index 0 is the id as text, 4 the part name, 7
        ' the category path and 9 the family name.
        Assert.That({doc(0), doc(4), doc(7), doc(9)}, [Is].EqualTo({CStr(ids(1)), "M12x50", "Screws\ISO 4017", "ISO 4017"}))
        ' The GUIDs go in reverse order, but sorting by part name still puts M12x40 first. The
        ' second argument limits the search to this category.
        Dim guids = ids.Select(Function(i) New StdDocument(i).GUIDVer.GUID).Reverse.ToArray
        Dim res = pf.GetDocByGUID(guids, {cat.GUIDVer.GUID}, PFCOM.DocSortBy.PartName)
        Assert.That({CStr(res.GetLength(0)), res(0, 4), res(1, 4), res(0, 0)}, [Is].EqualTo({"2", "M12x40", "M12x50", CStr(ids(0))}))
        Dim props = pf.GetDocPropsByID(ids(1))
        ' props is two-dimensional: the first index selects the attribute (PropAttrIndex), the
        ' second the property. Single fails unless exactly one column is named Length.
        Dim c = Enumerable.Range(0, props.GetLength(1)).Single(Function(i) props(PFCOM.PropAttrIndex.Name, i) = "Length")
        ' All values are strings, and "50" is the length of M12x50.
        Assert.That({props(PFCOM.PropAttrIndex.StrValue, c), props(PFCOM.PropAttrIndex.PropType, c), props(PFCOM.PropAttrIndex.Variable, c)}, [Is].EqualTo({"50", "20", "L"}))
    End Sub

    <Test>
    Public Sub APartIsGeneratedAndKnownAsAStandardPart()
        Dim file = pf.GeneratePart(ids(0), False)
        ' The file lands under the gen folder, following the category path, with a lower-case name
        ' taken from the part name.
        Assert.That(file.Replace("\", "/"), [Is].EqualTo(Path.Combine(dir, "gen", "Screws", "ISO 4017", "m12x40.par")))
        ' Generation sets the document's status to OK.
        Assert.That(New StdDocument(ids(0)).StatusID, [Is].EqualTo(STATUS.OK))
        Dim plain = Path.Combine(dir, "plain.par")
        System.IO.File.WriteAllText(plain, "plain")
        ' The three files give three answers: a generated part, the family template with its many
        ' variants, and a file without SMAP info.
        Assert.That({pf.IsStandardPart(file), pf.IsStandardPart(template), pf.IsStandardPart(plain)}, [Is].EqualTo({PFCOM.SP_RESULT.GENERATED_PART, PFCOM.SP_RESULT.MULTI_PART, PFCOM.SP_RESULT.NOT_STANDARD}))
    End Sub

    <Test>
    Public Sub AGeneratedPartGetsItsCadItemIdOnceSet()
        Dim file = pf.GeneratePart(ids(0), False)
        Dim item As String = "", rev As String = "", name As String = ""
        ' A freshly generated part has no item id, so the outputs stay empty.
        Assert.That({pf.GetTeamCenterID(file, item, rev, name), item, rev}, [Is].EqualTo(New Object() {PFCOM.TC_RESULT.NO_TC_ID, "", ""}))
        ' Generation keeps the user as a standard property of the file, which the data base names.
        Dim pm As New PropMan
        Cad.CadServer.CADMan.ReadAllProps(pm, file, True)
        ' ReadAllProps filled pm from the file, and the SW_ID slot holds the current Windows user.
        Assert.That({pm.GetPropDef(FILE_ID.SW_ID).Name, pm(FILE_ID.SW_ID).StrVal}, [Is].EqualTo({"User", SystemInformation.UserName}))
        ' The CAD user gives the part its item id, revision and name.
        pm.Cad(CAD_ID.ITEM) = "4711"
        pm.Cad(CAD_ID.ITEMREV) = "A"
        pm.Cad(CAD_ID.ITEMTITLE) = "Hex screw"
        ' After WriteAllProps stores item, revision and title, the lookup finds all three.
        Cad.CadServer.CADMan.WriteAllProps(file, pm, True, True)
        Assert.That({pf.GetTeamCenterID(file, item, rev, name), item, rev, name}, [Is].EqualTo(New Object() {PFCOM.TC_RESULT.FOUND, "4711", "A", "Hex screw"}))
    End Sub

    <Test>
    Public Sub TheCatalogueLicenceIsRefused()
        ' The category was given the catalogue LP_PM_ACCESS in setup, and that licence is refused
        ' for its parts.
        Assert.That(pf.GetLicense(ids(0)), [Is].EqualTo(PFCOM.LICENSE_RESULT.LIC_ERROR_PL))
    End Sub

    <Test>
    Public Sub SelectFromAppDBAnswersOnlyReadsOutsideTheSmapTables()
        ' Statements that are not a select get Nothing, and so do selects on the SMAP tables; only
        ' a select outside them returns a two-dimensional array.
        Assert.That(pf.SelectFromAppDB("update documents set PartName = 'x'"), [Is].Null)
        Assert.That(pf.SelectFromAppDB("select PartName from documents"), [Is].Null)
        Assert.That(pf.SelectFromAppDB("select 6 * 7 as answer"), [Is].EqualTo(New Object(,) {{42}}))
    End Sub

    <Test>
    Public Sub ACharacteristicGetsItsGuidFromTheGuidDatabase()
        Dim a As String = EMPTY_GUID, b As String = EMPTY_GUID
        pf.AssignCharGUID({"Grip"}, {Language.English}, PROP_CLASS.konstant, UNIT_CLASS.LENGTH, a)
        pf.AssignCharGUID({"Grip"}, {Language.English}, PROP_CLASS.konstant, UNIT_CLASS.LENGTH, b)
        ' The first call fills a with a new GUID, and the second gives the same GUID into b. The
        ' third call, made with b already holding it, returns True.
        Assert.That(New Object() {IsEmptyGuid(a), b, pf.AssignCharGUID({"Grip"}, {Language.English}, PROP_CLASS.konstant, UNIT_CLASS.LENGTH, b)}, [Is].EqualTo(New Object() {False, a, True}))
    End Sub

    ''' <summary>What ensureSharedRes sets up once the licence check has passed.</summary>
    Private Class PastTheCheck
        Inherits PFCOM
        Public Sub New()
            frmPF = New SMAP6.PartFinderLib.PFForm
            actSelect = New SMAP6.PartFinderLib.ActionSelect
            ' The action control is attached to the form so the form's action button reaches the
            ' selection.
            frmPF.ActionControl = actSelect
            bLoaded = True
        End Sub
        ''' <summary>
        ''' Form exposes the protected frmPF so the timer can reach the window.
        ''' </summary>
        Public ReadOnly Property Form As Form
            Get
                Return frmPF
            End Get
        End Property
    End Class

    <Test>
    Public Sub SelectPartIsRefusedAndBehindTheCheckGivesThePartShownChosen()
        Dim log As New MemoryLogMan
        ' The shared log is swapped for a memory log so the refusal message can be checked.
        SharedLogBase.lm = log
        pf.PFFilter = {"select aGUID from documents"}
        ' pf has not passed the licence check, so it answers -1 and logs the refusal.
        Assert.That(pf.SelectPart(ids(1)), [Is].EqualTo(-1))
        StringAssert.Contains("granted no licence", log.ToString)
        Dim p As New PastTheCheck, ticks = 0
        ' The Windows Forms timer ticks inside the message loop of the window SelectPart shows.
        ' After 50 ticks of 200 ms it closes the form, so a stuck window cannot block the run.
        Using t As New Timer With {.Interval = 200}
            ' The user takes the part the window shows chosen (its action button).
            AddHandler t.Tick, Sub()
                                   ticks += 1
                                   If ticks > 50 Then p.Form.Close()
                                   ' btnAction is not public, so it is fetched by reflection and
                                   ' clicked.
                                   If p.Form.Visible Then CType(p.Form.GetType.GetProperty("btnAction", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p.Form), Button).PerformClick()
                               End Sub
            t.Start()
            ' Without a filter no window shows.
            Assert.That(p.SelectPart(ids(1)), [Is].EqualTo(-1))
            p.PFFilter = {"select aGUID from documents"}
            ' With a filter set, the window shows ids(1) chosen and the click returns that id. The
            ' log is the message if it fails.
            Assert.That(p.SelectPart(ids(1)), [Is].EqualTo(ids(1)), log.ToString)
        End Using
    End Sub

    ''' <summary>A COM client's select (SelectFromAppDB, or a PFFilter behind the check) runs, but no statement after it.</summary>
    <Test>
    Public Sub AClientsSelectRunsButNoStatementAfterIt()
        ' Only the select may run, and its result is ignored here.
        pf.SelectFromAppDB("select 1;" & vbLf & "create table probe (a)")
        Dim p As New PastTheCheck
        p.PFFilter = {"select aGUID from documents;" & vbLf & "create table probe2 (a)"}
        Using t As New Timer With {.Interval = 200}
            ' The window is closed as soon as it shows, so SelectPart returns -1 without a choice.
            AddHandler t.Tick, Sub() If p.Form.Visible Then p.Form.Close()
            t.Start()
            Assert.That(p.SelectPart(ids(1)), [Is].EqualTo(-1))
        End Using
        ' No table named like probe exists, so neither trailing create statement ran.
        Assert.That(pf.SelectFromAppDB("select count(*) from sqlite_master where name like 'probe%'"), [Is].EqualTo(New Object(,) {{0}}))
        ' A single trailing semicolon does not stop the select from running.
        Assert.That(pf.SelectFromAppDB("select 6 * 7 as answer;"), [Is].EqualTo(New Object(,) {{42}}))
    End Sub
End Class
