Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports AlleVia.Common

' Invariant culture, and the predefined characteristics (merklng.xml) that 015 reads beside the program, for
' every fixture: 015 loads them once a process.
<SetUpFixture>
Public Class InvariantCulture
    ''' <summary>
    ''' The file lies beside the running program. It is written once before any fixture runs and
    ''' deleted after all of them.
    ''' </summary>
    Private merkFile As String = Path.Combine(Application.StartupPath, "merklng.xml")

    <OneTimeSetUp>
    Public Sub SetCulture()
        ' With the invariant culture, "12.5" parses with a decimal point and shown numbers look
        ' the same on any machine.
        System.Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        ' The file defines two characteristics. Id 7 (aa11, shortcut DIN) has a name for id_lang 2
        ' and id_lang 1, which DefCharSetTests reads as English Length and German Länge. Id 8
        ' (bb22) has only the English name Angle.
        IO.File.WriteAllText(merkFile, "<MerkLng>" &
            "<prp><id_prop>7</id_prop><aGUID>aa11</aGUID><shortcut>DIN</shortcut><smap_type>10</smap_type><unitclass>7</unitclass></prp>" &
            "<prp><id_prop>8</id_prop><aGUID>bb22</aGUID><shortcut>#</shortcut><smap_type>20</smap_type><unitclass>5</unitclass></prp>" &
            "<lng><id_prop>7</id_prop><id_lang>2</id_lang><name>Length</name></lng>" &
            "<lng><id_prop>7</id_prop><id_lang>1</id_lang><name>Länge</name></lng>" &
            "<lng><id_prop>8</id_prop><id_lang>2</id_lang><name>Angle</name></lng></MerkLng>")
    End Sub

    <OneTimeTearDown>
    Public Sub Remove()
        IO.File.Delete(merkFile)
    End Sub
End Class

<TestFixture>
Public Class PropItemTests
    <Test>
    Public Sub ValueWithUnitSetsClassUnitAndBaseValue()
        Dim pi As New PropItem
        ' The value is kept in metres: 12.5 mm gives 0.0125, while the shown text stays "12.5 mm".
        pi.strDisplayValueWithUnit = "12.5 mm"
        Assert.That(pi.UnitClass, [Is].EqualTo(UNIT_CLASS.LENGTH))
        Assert.That(pi.Unit, [Is].EqualTo(UNIT.MILLIMETER))
        Assert.That(pi.nMultiValClass, [Is].EqualTo(MULTI_VAL_CLASS.single))
        Assert.That(pi.numVal, [Is].EqualTo(0.0125).Within(0.000000001))
        Assert.That(pi.strDisplayValueWithUnit, [Is].EqualTo("12.5 mm"))
        Assert.That(pi.nPropClass, [Is].EqualTo(PROP_CLASS.constSingleSmapProp))
        ' Without a variable the class is constSingleSmapProp. Giving it a variable, "d", makes it
        ' singleSmapProp.
        pi.strVariable = "d"
        Assert.That(pi.nPropClass, [Is].EqualTo(PROP_CLASS.singleSmapProp))
    End Sub

    <Test>
    Public Sub ValueInAnotherUnitSwitchesTheUnit()
        Dim pi As New PropItem
        pi.strDisplayValueWithUnit = "10 mm"
        ' A value in another unit of the same class switches the unit: 2 in = 2 × 0.0254 = 0.0508
        ' m. A value in degrees switches the unit class itself to ANGLE.
        pi.strDisplayValue = "2 in"
        Assert.That(pi.Unit, [Is].EqualTo(UNIT.INCH))
        Assert.That(pi.numVal, [Is].EqualTo(0.0508).Within(0.000000001))
        pi.strDisplayValue = "30 °"
        Assert.That(pi.UnitClass, [Is].EqualTo(UNIT_CLASS.ANGLE))
        Assert.That(pi.strDisplayValueWithUnit, [Is].EqualTo("30 °"))
    End Sub

    <Test>
    Public Sub IntervalsVectorsAndTexts()
        Dim iv As New PropItem
        ' Both bounds are held in metres, 0.01 and 0.02. The display value drops the unit: "10 ..
        ' 20".
        iv.strDisplayValueWithUnit = "10 .. 20 mm"
        Assert.That(iv.nMultiValClass, [Is].EqualTo(MULTI_VAL_CLASS.interval))
        Assert.That(iv.numVal(1), [Is].EqualTo(0.02).Within(0.000000001))
        Assert.That(iv.strDisplayValue, [Is].EqualTo("10 .. 20"))
        Assert.That(iv.GetInterval.LBound, [Is].EqualTo(0.01).Within(0.000000001))
        Dim vec As New PropItem
        ' A vector of three items has nValSum 3. Text that is no number, "M12", becomes CHAR and
        ' shows the same with or without a unit.
        vec.strDisplayValue = "( 1; 2; 3 )"
        Assert.That(vec.nMultiValClass, [Is].EqualTo(MULTI_VAL_CLASS.vector))
        Assert.That(vec.nValSum, [Is].EqualTo(3))
        Assert.That(vec.strDisplayValue, [Is].EqualTo("( 1; 2; 3 )"))
        Dim txt As New PropItem
        txt.strDisplayValueWithUnit = "M12"
        Assert.That(txt.nType, [Is].EqualTo(VAR_TYPE.CHAR))
        Assert.That(txt.strDisplayValue, [Is].EqualTo("M12"))
        Assert.That(txt.strDisplayValueWithUnit, [Is].EqualTo("M12"))
    End Sub

    <Test>
    Public Sub UnknownUnitTextBecomesCustomUnit()
        Dim pi As New PropItem
        ' Unit text that is not recognised is kept as a custom unit. "-" means no unit class at
        ' all.
        pi.strUnit = "Nm/rev"
        Assert.That(pi.UnitClass, [Is].EqualTo(UNIT_CLASS.custom))
        Assert.That(pi.strUnit, [Is].EqualTo("Nm/rev"))
        pi.strUnit = "-"
        Assert.That(pi.UnitClass, [Is].EqualTo(UNIT_CLASS.none))
    End Sub

    <Test>
    Public Sub VectorTakesAnotherUnitAndACloneHasItsOwnValues()
        Dim vec As New PropItem
        vec.strDisplayValueWithUnit = "( 1; 2 ) mm"
        ' The items are given in inches, so the unit switches: 3 in = 0.0762 m.
        vec.strDisplayValue = "( 2 in; 3 in )"
        Assert.That(vec.Unit, [Is].EqualTo(UNIT.INCH))
        Assert.That(vec.numVal(1), [Is].EqualTo(0.0762).Within(0.000000001))
        ' The clone has its own array of values, so setting the copy's second value leaves the
        ' original at 0.0762.
        Dim copy As PropItem = vec.Clone
        copy.numVal(1) = 0
        Assert.That(vec.numVal(1), [Is].EqualTo(0.0762).Within(0.000000001))
    End Sub
End Class

<TestFixture>
Public Class PropertyDefinitionTests
    <Test>
    Public Sub NamesPerLanguageAndNewIds()
        Dim d As New PropsDict
        ' getNew counts unsaved IDs downward, -1 then -2, and does not add the definition; p is
        ' added by hand. An ID not present, 5, gives Nothing.
        Dim p As PropDef = DirectCast(d.getNew, PropDef)
        Dim q As PropDef = DirectCast(d.getNew, PropDef)
        Assert.That(New Integer() {p.ID, q.ID}, [Is].EqualTo(New Integer() {-1, -2}))
        d.Add(p)
        p.Lang = Language.English
        p.AddLangName("Width", Language.English)
        p.AddLangName("Breite", Language.German)
        ' Name follows Lang: after the switch to German it returns "Breite".
        p.Lang = Language.German
        Assert.That(p.Name, [Is].EqualTo("Breite"))
        Assert.That(d(-1), [Is].SameAs(p))
        Assert.That(d(5), [Is].Null)
    End Sub

    <Test>
    Public Sub CustomPropertiesHoldingSmapDataAreNotReportable()
        ' A custom property named UserGuid is not reportable, while an ordinary name such as
        ' Material is.
        Assert.That(Document.IsReportableProp("UserGuid"), [Is].False)
        Assert.That(Document.IsReportableProp("Material"), [Is].True)
    End Sub

    <Test>
    Public Sub CharacteristicValueIsShownInItsUnit()
        Dim sd As New SMAPPropDef
        sd.SmapType = PROP_CLASS.konstant
        sd.UnitClass = UNIT_CLASS.LENGTH
        sd.Unit = UNIT.MILLIMETER
        sd.Name = "Width"
        Assert.That(sd.NameWithUnit, [Is].EqualTo("Width [mm]"))
        Dim v As New ValueDef
        ' The value is held in metres and shown in the characteristic's unit: 0.0125 shows as
        ' "12.5 mm", and "4 mm" sets 0.004.
        v.NumVal = 0.0125
        v.ValFormat = VAL_FORMAT.GENERAL
        Dim sv As New SMAPValueDef(sd, v)
        Assert.That(sv.DisplayValueWithUnit, [Is].EqualTo("12.5 mm"))
        sv.DisplayValue = "4 mm"
        Assert.That(sv.NumVal, [Is].EqualTo(0.004).Within(0.000000001))
        ' Switching the definition to intervall makes a new SMAPValueDef parse "1 .. 2". Without a
        ' unit the upper bound stays 2.0, and bounds that are not numbers throw
        ' InvalidCastException.
        sd.SmapType = PROP_CLASS.intervall
        Dim si As New SMAPValueDef(sd, v)
        si.DisplayValue = "1 .. 2"
        Assert.That(si.NumVal(1), [Is].EqualTo(2.0))
        Assert.That(si.DisplayValue, [Is].EqualTo("1 .. 2"))
        Assert.Throws(Of InvalidCastException)(Sub() si.DisplayValue = "a .. b")
    End Sub
End Class

<TestFixture>
Public Class PropertyStorageTests
    ''' <summary>
    ''' Each property gets a new GUID. The GUID is what ties a stored entry back to a property when
    ''' the data base numbers it otherwise.
    ''' </summary>
    Private Shared Function Prop(id As Integer, name As String) As PropDef
        Dim p As New PropDef
        p.ID = id
        p.Name = name
        p.SmapType = PROP_CLASS.CUSTOM
        p.GUIDProp = Guid.NewGuid.ToString("N")
        Return p
    End Function

    <Test>
    Public Sub OrderAndVisibilityAreStoredAndReadBack()
        Dim author = Prop(401, "Author"), material = Prop(402, "Material")
        ' DBCache.Properties is shared, so it is cleared before the test and again at its end.
        DBCache.Properties.Clear()
        DBCache.Properties.Add(author)
        DBCache.Properties.Add(material)
        Dim file As String = "props_" & Guid.NewGuid.ToString("N") & ".str"
        ' Only a file name is given; the test deletes it at the end under FileServer's temp
        ' directory. Loading while no file exists yields one row per known property, none visible,
        ' so GetPropList is empty.
        Dim ps As New PropertyStorage With {.SourceFileName = file}
        ps.Load()
        Assert.That(ps.Prop.Count, [Is].EqualTo(2))
        Assert.That(ps.GetPropList.Count, [Is].EqualTo(0))
        For Each r As PropertyStorageSet.PropRow In ps.Prop
            r.Visible = True
        Next
        ' ChangeOrder(402, 401) puts Material before Author, and GetPropList lists the visible IDs
        ' in that order.
        ps.ChangeOrder(402, 401)
        Assert.That(ps.GetPropList, [Is].EqualTo(New Integer() {402, 401}))
        ps.Store()
        ' The data base now numbers the same properties (same GUIDs) otherwise, and has a third.
        DBCache.Properties.Clear()
        author.ID = 501 : material.ID = 502
        DBCache.Properties.Add(author)
        DBCache.Properties.Add(material)
        DBCache.Properties.Add(Prop(503, "Mass"))
        Dim back As New PropertyStorage With {.SourceFileName = file}
        back.Load()
        Assert.That(back.Prop.Count, [Is].EqualTo(3))
        ' Matched by GUID, the stored order comes back under the new IDs, 502 then 501. The third
        ' property, Mass, has a row but is not visible, so it is not listed.
        Assert.That(back.GetPropList, [Is].EqualTo(New Integer() {502, 501}))
        IO.File.Delete(FileServer.BuildPath(FileServer.GetTempDirectory, file))
        DBCache.Properties.Clear()
    End Sub
End Class

''' <summary>A query report over given categories, as a grid that shows it sets them.</summary>
Public Class CategoryQuery
    Inherits QueryReport
    Public Sub New(cats As CatListID)
        ' The category list goes straight into the report's m_DS; this constructor sets nothing
        ' else.
        m_DS = cats
    End Sub
End Class

<TestFixture>
Public Class QueryReportTests
    <Test>
    Public Sub UsedClausesBecomeTheFilterTerm()
        Dim cats As New CatListID
        ' The query holds two entries, 5 and -1. The filter term below keeps only 5 and leaves
        ' this list at two.
        cats.Add(5) : cats.Add(-1)
        Dim q As New CategoryQuery(cats)
        ' A query without clauses gives no filter term.
        Assert.That(q.CreateFilterTerm, [Is].Null)
        Dim t = q.Term.AddTermRow(True, False, 0)
        Dim width = q.Prop.AddPropRow(11, "Width", 10, UNIT_CLASS.LENGTH, UNIT.MILLIMETER, "Width [mm]")
        ' Only the used clause counts. ">=" becomes C5, and "12" in mm becomes 0.012 in metres.
        q.Clause.AddClauseRow(width, True, "Width", ">=", "12", "mm", t)
        q.Clause.AddClauseRow(width, False, "Width", "<", "99", "mm", t)
        Dim ft As FilterTerm = q.CreateFilterTerm
        Assert.That(ft, [Is].InstanceOf(Of CNFFilterTerm))
        Assert.That(ft.Count, [Is].EqualTo(1))
        Assert.That(ft(0).ID, [Is].EqualTo(11))
        Assert.That(ft(0).Comparation, [Is].EqualTo(Comparation.C5))
        Assert.That(CDbl(ft(0).Value), [Is].EqualTo(0.012).Within(0.000000001))
        Assert.That(ft.Cats.ToArray, [Is].EqualTo(New Object() {5}))
        Assert.That(cats.Count, [Is].EqualTo(2))
        ' With no clause in use, a term is still made: one clause on the file-name ID with C8.
        q.Clause(0).Use = False
        ft = q.CreateFilterTerm
        Assert.That(ft(0).ID, [Is].EqualTo(SMAP6.Base.Utils.GetFilenameID()))
        Assert.That(ft(0).Comparation, [Is].EqualTo(Comparation.C8))
    End Sub

    <Test>
    Public Sub ClausesAreSavedAndReadBack()
        Dim q As New CategoryQuery(New CatListID)
        ' The term's StatusID 3 and LastRV flag survive the round trip through the file.
        Dim t = q.Term.AddTermRow(False, True, 3)
        q.Clause.AddClauseRow(q.Prop.AddPropRow(11, "Width", 10, UNIT_CLASS.LENGTH, UNIT.MILLIMETER, "Width [mm]"), True, "Width", "=", "5", "mm", t)
        Dim file As String = Path.Combine(Path.GetTempPath, "query_" & Guid.NewGuid.ToString("N") & ".xml")
        q.SaveToFile(file)
        Dim back As New CategoryQuery(New CatListID)
        back.LoadFromFile(file)
        Assert.That(back.Term(0).StatusID, [Is].EqualTo(3))
        Assert.That(back.Term(0).LastRV, [Is].True)
        ' Width is no property of the (no) categories of the query in the data base: its clause goes.
        Assert.That(back.Clause.Count, [Is].EqualTo(0))
        IO.File.Delete(file)
    End Sub
End Class

<TestFixture>
Public Class BookmarkTests
    <Test>
    Public Sub BookmarkFileErrorsAreListed()
        Dim file As String = "bmk_" & Guid.NewGuid.ToString("N") & ".bmk"
        Dim path As String = FileServer.BuildPath(FileServer.GetTempDirectory, file)
        ' Only a file name is set, and the array's file lies under FileServer's temp directory.
        ' Saving an empty array still writes a BookmarkSet root, and loading it gives no
        ' bookmarks.
        Dim b As New BookmarkArray(False) With {.SourceFileName = file}
        b.SaveFile()
        Assert.That(IO.File.ReadAllText(path), Does.Contain("BookmarkSet"))
        b.LoadFile()
        Assert.That(b.Count, [Is].EqualTo(0))
        ' Truncated XML does not throw when an error collection is passed. One message, starting
        ' with the quoted path, is added to it instead.
        IO.File.WriteAllText(path, "<BookmarkSet><Bookmark>")
        Dim errs As New Specialized.StringCollection
        b.LoadFile(errs)
        Assert.That(errs.Count, [Is].EqualTo(1))
        Assert.That(errs(0), Does.StartWith("'" & path & "'"))
        IO.File.Delete(path)
    End Sub
End Class

<TestFixture>
Public Class DefCharSetTests

    <Test>
    Public Sub PredefinedCharacteristicsAreRead()
        ' Looked up by GUID from merklng.xml, id 7 comes back as a length in millimetres with its
        ' German name.
        Dim p = DirectCast(DefCharSet.GetProp("aa11"), SMAPPropDef)
        Assert.That(p.ID, [Is].EqualTo(7))
        Assert.That(p.UnitClass, [Is].EqualTo(UNIT_CLASS.LENGTH))
        Assert.That(p.Unit, [Is].EqualTo(UNIT.MILLIMETER))
        p.Lang = Language.German
        Assert.That(p.Name, [Is].EqualTo("Länge"))
        Assert.That(DefCharSet.GetPropID("bb22"), [Is].EqualTo(8))
        ' A lookup by name needs the language: Angle exists only in English, so German gives -1.
        Assert.That(DefCharSet.GetPropID("Angle", Language.English), [Is].EqualTo(8))
        Assert.That(DefCharSet.GetPropID("Angle", Language.German), [Is].EqualTo(-1))
        Assert.That(DefCharSet.GetProp("zz"), [Is].Null)
        ' The shortcut in percent signs is removed with its space: "Screw %DIN% M12" gives "Screw
        ' M12".
        Assert.That(DefCharSet.RemoveShortcuts("Screw %DIN% M12"), [Is].EqualTo("Screw M12"))
    End Sub
End Class

<TestFixture>
Public Class OrganizerTests
    <Test>
    Public Sub ConfigurationSurvivesItsOwnEncoding()
        Dim o As New OrganizerReader
        Dim row = o.DrawingHeader.NewRow
        row(OrganizerReader.DHColNames.Name) = "Drawn by"
        row(OrganizerReader.DHColNames.Contents) = "J. Smith"
        o.DrawingHeader.Rows.Add(row)
        o.GenProgram = "gen.exe"
        o.ShowEdit = True
        o.FirstEditRowMode = OrganizerReader.FirstEditRowModes.FirstFullyEmptyRow
        ' Writing goes buffer, coding, string, and reading reverses it: string, decoding, buffer.
        ' The coded text no longer holds the plain "Drawn by".
        o.SaveToBuffer(False)
        o.CodeBuffer()
        Dim coded As String = o.SaveToString
        Assert.That(coded, Does.Not.Contain("Drawn by"))
        Dim back As New OrganizerReader
        back.LoadFromString(coded, True)
        Assert.That(back.DecodeBuffer, [Is].True)
        back.LoadFromBuffer()
        Assert.That(back.DrawingHeader.Rows.Count, [Is].EqualTo(1))
        Assert.That(back.DrawingHeader.Rows(0)(OrganizerReader.DHColNames.Name), [Is].EqualTo("Drawn by"))
        Assert.That(back.DrawingHeader.Rows(0)(OrganizerReader.DHColNames.Contents), [Is].EqualTo("J. Smith"))
        Assert.That(back.GenProgram, [Is].EqualTo("gen.exe"))
        Assert.That(back.ShowEdit, [Is].True)
        Assert.That(back.FirstEditRowMode, [Is].EqualTo(OrganizerReader.FirstEditRowModes.FirstFullyEmptyRow))
        Dim plain As New OrganizerReader
        ' Plain XML that was never coded makes DecodeBuffer return False.
        plain.LoadFromString("<x/>", True)
        Assert.That(plain.DecodeBuffer, [Is].False)
    End Sub
End Class

<TestFixture>
Public Class DocumentListTests
    <Test>
    Public Sub DocumentIsKeptUnderItsNewIdAndAnUnknownIdDeletesNothing()
        Dim a As New DBDocArray
        Dim d As DBDocument = CType(a.getNew(0), DBDocument)
        d.FilePath = Path.Combine(Path.GetTempPath, "A100.par")
        a.Add(d)
        Dim oldId As Integer = d.ID
        d.ID = 42
        ' After the ID changes, OnDocIDChanged with the old ID makes the array find the document
        ' under 42. Deleting an unknown ID, 7, removes nothing.
        a.OnDocIDChanged(oldId)
        Assert.That(a(42), [Is].SameAs(d))
        a.Delete(7)
        Assert.That(a.Count, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub RunningLanguageWithoutTextsKeepsTheNames()
        Dim d As New DBDocument With {.ID_Cat = 1, .PartName = "Bolt M12"}
        ' Switching to the running language, which has no texts for these objects, leaves the part
        ' name, branch and specification as set.
        d.Lang = Singleton(Of LRS).Instance.Language
        Assert.That(d.PartName, [Is].EqualTo("Bolt M12"))
        Dim c As New Category With {.Branch = "Screws", .Specification = "ISO 4017"}
        c.Lang = Singleton(Of LRS).Instance.Language
        Assert.That(New String() {c.Branch, c.Specification}, [Is].EqualTo(New String() {"Screws", "ISO 4017"}))
    End Sub
End Class
