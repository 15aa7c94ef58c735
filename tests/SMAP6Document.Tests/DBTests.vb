Imports System.Linq
Imports AlleVia.Common
Imports System.IO

''' <summary>The SMAP data base jobs through 015's classes, on a new data base file.</summary>
<TestFixture>
Public Class DataBaseJobTests
    ''' <summary>
    ''' Shared by the whole fixture: one folder and one data base serve every test, so each test
    ''' uses file names of its own.
    ''' </summary>
    Private Shared ReadOnly dir As String = Path.Combine(Path.GetTempPath, "smap6doc_" & Guid.NewGuid.ToString("N"))

    <OneTimeSetUp>
    Public Sub NewDataBase()
        Directory.CreateDirectory(dir)
        ' Runs once, before any test. Every test then writes to and reads from this data base.
        DBCreator.ConnectDB(dir, "smap.db", "", "", Cache.StdProperties, Settings.eTargetPlatform.Standard, True)
        DBCache.UseDB = True
    End Sub

    <OneTimeTearDown>
    Public Sub NoDataBase()
        ' UseDB is shared, so it is switched off for the fixtures that run after this one.
        DBCache.UseDB = False
    End Sub

    Private Shared Function NewFile(ByVal name As String) As String
        Dim p As String = Path.Combine(dir, name)
        ' The file's text is its own name, so the file exists with content. An existing file of
        ' that name is overwritten.
        File.WriteAllText(p, name)
        Return p
    End Function

    ''' <summary>A document of a new file, written to the data base with its custom properties (name, value pairs).</summary>
    Private Shared Function Stored(ByVal name As String, ByVal ParamArray custom() As String) As DBDocument
        Dim d As New DBDocument(NewFile(name))
        ' Every document in this fixture is marked as having its properties loaded before values
        ' are added and it is synchronized.
        d.File_PropsLoaded = True
        ' The arguments are taken as name, value pairs: ("Finish", "Black") gives one pass with i
        ' = 0. An odd count would index past the end at custom(i + 1).
        For i As Integer = 0 To custom.Length - 1 Step 2
            d.Properties.NewCustom(custom(i), custom(i + 1))
        Next
        d.Synchronize()
        Return d
    End Function

    <Test>
    Public Sub DocumentIsReadBackByIdPathAndGuidVersion()
        Dim g As String = Guid.NewGuid.ToString("N")
        Dim d As New DBDocument(NewFile("A100.par"))
        d.File_PropsLoaded = True
        d.PartName = "Bolt M12"
        d.GUIDVer = New GUIDVer(g, 150)
        d.Properties.NewCustom("Material", "Steel")
        ' Synchronize writes the document and gives it an ID greater than 0, which the lookups
        ' below compare against.
        d.Synchronize()
        Assert.That(d.ID, [Is].GreaterThan(0))
        ' Only the path is set here, so DB_ReadAll finds the record by its file path.
        Dim byPath As New DBDocument(d.FilePath)
        byPath.DB_ReadAll()
        Assert.That(New Object() {byPath.ID, byPath(DOCATTRIB.PARTNAME), byPath.Properties.Custom("Material")}, [Is].EqualTo(New Object() {d.ID, "Bolt M12", "Steel"}))
        Dim byId As New StdDocument(d.ID)
        Assert.That(byId.FilePath, [Is].EqualTo(d.FilePath))
        Assert.That(byId.GUIDVer.ToString, [Is].EqualTo(d.GUIDVer.ToString))
        Assert.That(StdDocument.DB_GetDOCByGUID(g).ID, [Is].EqualTo(d.ID))
        ' A lookup by GUID needs the version to match as well: 150 finds the document, while 160
        ' gives -1, the not-found value.
        Assert.That(DB.DBDoc.Get_DocID_By_GUIDVer(g, 150), [Is].EqualTo(d.ID))
        Assert.That(DB.DBDoc.Get_DocID_By_GUIDVer(g, 160), [Is].EqualTo(-1))
    End Sub

    <Test>
    Public Sub PropertyAndIntervalValuesAreStored()
        Dim d As New DBDocument(NewFile("V200.par"))
        d.File_PropsLoaded = True
        d.Properties.NewCustom("Coating", "Zinc")
        d.Properties.NewCustom("Grip", "10 .. 20")
        Dim id As Integer
        ' HasCustom returns the property's index through the ByRef id. That index reaches the
        ' property, which gets the RANGE format and both bounds next to its text.
        d.Properties.HasCustom("Grip", id)
        With d.Properties(id)
            .ValFormat = VAL_FORMAT.RANGE
            .NumVal(0) = 10
            .NumVal(1) = 20
        End With
        d.Synchronize()
        Dim r As New StdDocument(d.ID)
        Assert.That(r.Properties.Custom("Coating"), [Is].EqualTo("Zinc"))
        r.Properties.HasCustom("Grip", id)
        ' Read back by ID, the format and both bounds survive; the bounds come back as the Doubles
        ' 10.0 and 20.0.
        Assert.That(New Object() {r.Properties(id).ValFormat, r.Properties(id).NumVal(0), r.Properties(id).NumVal(1)}, [Is].EqualTo(New Object() {VAL_FORMAT.RANGE, 10.0, 20.0}))
        ' The value counts as unique when only the given file holds it. For another file, V201,
        ' the Zinc already stored on V200 makes it not unique.
        Assert.That(DBCache.IsPropValUniqueCust("Coating", "Zinc", d.FilePath), [Is].True)
        Assert.That(DBCache.IsPropValUniqueCust("Coating", "Zinc", NewFile("V201.par")), [Is].False)
    End Sub

    <Test>
    Public Sub CategoryIsFoundByBranchAndByGuidWithItsCharacteristicsAndDefaults()
        Dim g As String = Guid.NewGuid.ToString("N")
        Dim cat As New Category With {.Branch = "Screws\ISO 4017", .Specification = "ISO 4017", .GUIDVer = New GUIDVer(g, 200), .Catalog = 1, .Norma = 2}
        Dim added As I_Category = Nothing
        ' The handler records the category that the event reports. It is removed straight after,
        ' so the second Synchronize below is not seen.
        Dim h As DB.DBCat.CategoryAddedEventHandler = Sub(c) added = c
        AddHandler DB.DBCat.CategoryAdded, h
        cat.Synchronize()
        RemoveHandler DB.DBCat.CategoryAdded, h
        Assert.That(added, [Is].SameAs(cat))
        ' id_cat uses cat.ID, so the characteristic can only be built after the category has been
        ' synchronized and has its ID.
        Dim sp As New SMAPPropDef With {.Name = "Length", .GUIDProp = Guid.NewGuid.ToString("N"), .SmapType = PROP_CLASS.konstant,
            .UnitClass = UNIT_CLASS.LENGTH, .Unit = UNIT.MILLIMETER, .Variable = "L", .id_cat = cat.ID}
        sp.Synchronize()
        Dim d As StdDocument = CType(cat.getNew(1), StdDocument)
        d.FilePath = NewFile("ISO4017_M12x40.par")
        d.File_PropsLoaded = True
        d.PartName = "M12x40"
        ' One ValueDef object, marked as default, goes both into the document's properties and
        ' into the category's defaults.
        Dim v As New ValueDef("40", sp.ID) With {.ID_Doc = d.ID, .Default = True}
        d.Properties.Add(v)
        cat.Add(d)
        cat.Defaults.Add(v)
        cat.Synchronize()

        ' The branch is looked up in lower case and still found, so the branch match ignores case.
        ' A GUID with the wrong version, 100, gives -1.
        Dim id As Integer = DB.DBCat.GetCatID_bybranchver("screws\iso 4017", 200)
        Assert.That(New Integer() {id, DB.DBCat.GetCatID_byGUIDver(g, 200), DB.DBCat.GetCatID_byGUIDver(g, 100)}, [Is].EqualTo(New Integer() {cat.ID, cat.ID, -1}))
        Dim c2 As New Category
        ' DB_Load on a new Category reads everything back from the data base: specification,
        ' Norma, the one document and its default value.
        c2.DB_Load(id)
        Assert.That(New Object() {c2.Specification, c2.Norma, c2.Count, CType(c2(d.ID), StdDocument).PartName}, [Is].EqualTo(New Object() {"ISO 4017", 2, 1, "M12x40"}))
        Assert.That(c2.Defaults.Count, [Is].EqualTo(1))
        Assert.That(New Object() {c2.Defaults(0).ID_Doc, c2.Defaults(0).StrVal}, [Is].EqualTo(New Object() {d.ID, "40"}))
        Assert.That(DBCache.CatProp(id, sp.ID).Variable, [Is].EqualTo("L"))
        ' A query over the category keeps, when read back, its clause on the category's characteristic.
        Dim q As New CategoryQuery(New CatListID From {id}), file As String = Path.Combine(dir, "query.xml")
        ' The clause is on the characteristic sp, which belongs to the category of the query, so
        ' it is still there after loading. In QueryReportTests a clause on a characteristic of no
        ' category is dropped.
        q.Clause.AddClauseRow(q.Prop.AddPropRow(sp.ID, "Length", 10, UNIT_CLASS.LENGTH, UNIT.MILLIMETER, "Length [mm]"), True, "Length", "=", "40", "mm", q.Term.AddTermRow(True, False, 0))
        q.SaveToFile(file)
        Dim back As New CategoryQuery(New CatListID From {id})
        back.LoadFromFile(file)
        Assert.That(back.Clause.Count, [Is].EqualTo(1))
        Assert.That(back.Clause(0).PropRow.ID, [Is].EqualTo(sp.ID))
    End Sub

    <Test>
    Public Sub LinksAndRevisionsAreFollowed()
        Dim a As DBDocument = Stored("ASM1.asm"), b As DBDocument = Stored("PRT1.par")
        a.Links.Add(b)
        ' Links are written from the linking side and read back from a new document. From the
        ' linked side, DB_ReadMainReferences also counts one.
        a.DB_UpdateMainLinks()
        Dim a2 As New DBDocument(a.FilePath)
        Assert.That(a2.DB_ReadMainLinks(), [Is].EqualTo(1))
        Assert.That(a2.Links(0).FilePath, [Is].EqualTo(b.FilePath))
        Assert.That(New DBDocument(b.FilePath).DB_ReadMainReferences(), [Is].EqualTo(1))

        Dim revs As New List(Of String)
        For r As Integer = 1 To 2
            Dim d As New DBDocument(NewFile("DRW1_" & r & ".dft"))
            d.File_PropsLoaded = True
            ' Both drawings name the same original, "DRW1", and differ only in revision, 1 and 2.
            d(DOCATTRIB.o_ID_doc_orig) = "DRW1"
            d.Revision = New SmapVersion(r, 0)
            d.Synchronize()
            revs.Add(d.FilePath)
        Next
        Dim latest As New DBDocument
        ' The latest revision is written into the document passed in: revision 2, which is
        ' revs(1).
        DB.DBDoc.rvGetLatestRevisionORIG("DRW1", latest)
        Assert.That(latest.FilePath, [Is].EqualTo(revs(1)))
        Dim all As New DBDocArray
        DB.DBDoc.rvGetAllRevVerbyORIG("DRW1", all)
        Assert.That(all.Count, [Is].EqualTo(2))
    End Sub

    ''' <summary>The status of a user document is kept as its text in the custom property Status, and read back from it.</summary>
    <Test>
    Public Sub UserDocumentIsReadBackWithItsStatusThroughItsText()
        Dim f As String = Path.Combine(dir, "U100.par")
        Using s As FileStream = File.Create(f)
            Call New NPOI.POIFS.FileSystem.POIFSFileSystem().WriteFileSystem(s)
        End Using
        ' STATUS.IsReviewed + 2 lies past the named value and is written as the text "Reviewed 3".
        Dim u As New UserDocument(f), st As STATUS = CType(STATUS.IsReviewed + 2, STATUS)
        ' The properties are read from the new compound file first. The status then goes into the
        ' file by File_WriteProps and into the data base by Synchronize, and each is read back
        ' separately below.
        u.File_ReadProps()
        u.StatusID = st
        u.File_WriteProps()
        u.Synchronize()
        Dim back As New UserDocument(f)
        back.File_ReadProps()
        Assert.That(New Object() {back.StatusID, back.Properties.Custom("Status")}, [Is].EqualTo(New Object() {st, "Reviewed 3"}))
        Dim stored As New UserDocument(f)
        stored.DB_ReadAll()
        Assert.That(New Object() {stored.ID, stored.StatusID}, [Is].EqualTo(New Object() {u.ID, st}))
    End Sub

    <Test>
    Public Sub TableReportShowsTheStatusText()
        Dim a As New DBDocArray
        a.Add(Stored("R100.par"))
        Using r As New TableReport
            ' DAfilter leaves only the status column, named DOC_STATUSID and captioned Status. A
            ' document stored without a status shows "Undefined".
            r.DAfilter.Add(DOCATTRIB.STATUSID)
            r.DataSource = a
            Assert.That(r.Data.Columns("DOC_STATUSID").Caption, [Is].EqualTo("Status"))
            Assert.That(r.Data.Rows(0)("DOC_STATUSID"), [Is].EqualTo("Undefined"))
        End Using
    End Sub

    <Test>
    Public Sub PagerLoadsFilteredDocumentsSortedByFileName()
        For Each n As String In New String() {"P_c", "P_a", "P_d", "P_b"}
            ' Four files are stored, and only P_d is Red. The filter with C0 and "Black" keeps
            ' three.
            Stored(n & ".par", "Finish", If(n = "P_d", "Red", "Black"))
        Next
        Dim term As New CNFFilterTerm(New CatListID)
        term.Add(New FilterClauseID(DBCache.Properties.FindCustom("Finish"), PROP_CLASS.CUSTOM, Comparation.C0, "Black"))
        Using p As New Pager
            p.DocPerPage = 2
            p.SortOrderASC = True
            p.SortBYDOC = DOCATTRIB.FILEPATH
            p.Filter.Term = term
            ' Three matches at 2 per page give 2 pages, rounded up. Ascending by file path, the
            ' first page holds P_a and P_b and the next holds P_c. The names are sorted before
            ' comparing, so the order within Data is not relied on.
            Assert.That(New Integer() {p.Count, p.PageCount}, [Is].EqualTo(New Integer() {3, 2}))
            Dim names = Function() p.Data.Cast(Of DictionaryEntry).Select(Function(e) CType(e.Value, DBDocument).FileNameWE).OrderBy(Function(s) s).ToArray
            Assert.That(names(), [Is].EqualTo(New String() {"P_a", "P_b"}))
            p.NextPage()
            Assert.That(names(), [Is].EqualTo(New String() {"P_c"}))
        End Using
    End Sub

    <Test>
    Public Sub GuidsComeFromTheGuidDatabase()
        Dim file As String = Path.Combine(dir, "guids.db")
        Dim res As New List(Of String)
        For i As Integer = 1 To 2
            Dim p As String = EMPTY_GUID, c As String = EMPTY_GUID, x As String = EMPTY_GUID
            ' Each pass opens the GUID data base file anew and disposes it at End Using. The
            ' second pass asks for the same names and must get the same three GUIDs.
            Using dg As New SMAP6.GUIDS.DataGuide(GUID_AUTHORITY.GUIDDB, GUID_DB.SQLITE, file)
                dg.AssignCharGUID(New String() {"Length"}, New Integer() {Language.English}, PROP_CLASS.konstant, UNIT_CLASS.LENGTH, p)
                dg.AssignCatGUID(New String() {"Screws\ISO 4017"}, New Integer() {Language.English}, New String() {p}, 200, c)
                dg.AssignCustomGUID("Coating", x)
            End Using
            res.AddRange({p, c, x})
        Next
        Assert.That(res.Take(3), [Is].EqualTo(res.Skip(3)))
        ' None of the GUIDs may be empty.
        Assert.That(res.Take(3).Where(Function(s) IsEmptyGuid(s)), [Is].Empty)
    End Sub

    ''' <summary>Of the revisions made from one original, the last is the one of the highest revision, then version.</summary>
    <Test>
    Public Sub LastRevisionIsTheHighestRevisionThenVersion()
        ' REV0 is revision 1 version 5, REV1 is revision 2 version 0, and REV2 is revision 1
        ' version 6. REV1 and REV2 name REV0 as their parent.
        Dim revs() As Integer = {1, 2, 1}, vers() As Integer = {5, 0, 6}, paths(2) As String
        For i As Integer = 0 To 2
            Dim d As New DBDocument(NewFile("REV" & i & ".par"))
            d.File_PropsLoaded = True
            If i > 0 Then d(DOCATTRIB.o_ID_doc_parent) = "REV0.par"
            d.Revision = New SmapVersion(revs(i), 0)
            d.Version = New SmapVersion(vers(i), 0)
            d.Synchronize()
            paths(i) = d.FilePath
        Next
        ' Asked from REV2, the last revision is REV1: revision 2 beats revision 1 even though
        ' REV2's version 6 is higher.
        Assert.That(New UserDocument(paths(2)).GetLastRevision().FilePath, [Is].EqualTo(paths(1)))
    End Sub
End Class
