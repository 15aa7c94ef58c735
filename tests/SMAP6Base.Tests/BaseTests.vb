Imports System.Globalization
Imports System.IO
Imports AlleVia.Common
Imports AlleVia.Common.LangResImpl

<TestFixture>
Public Class GlobalTests
    <Test>
    Public Sub GuidTextForms()
        Dim g As Guid = Guid.NewGuid
        ' The text form is exactly 32 lowercase hex digits with no dashes or braces.
        ' GuidFromString also accepts the braced "B" form, while CheckGuid rejects the dashed "D"
        ' form.
        Dim s As String = [Global].GuidToString(g)
        Assert.That(s, Does.Match("^[0-9a-f]{32}$"))
        Assert.That([Global].GuidFromString(s), [Is].EqualTo(g))
        Assert.That([Global].GuidFromString(g.ToString("B")), [Is].EqualTo(g))
        [Global].CheckGuid(s)
        Assert.Throws(Of FormatException)(Sub() [Global].CheckGuid(g.ToString("D")))
        Assert.Throws(Of FormatException)(Sub() [Global].CheckGuid("xyz"))
    End Sub

    <Test>
    Public Sub EmptyGuids()
        ' Nothing, empty, blank, EMPTY_GUID and the braced all-zero Guid must all count as empty.
        For Each s As String In New String() {Nothing, "", "  ", [Global].EMPTY_GUID, Guid.Empty.ToString("B")}
            Assert.That([Global].IsEmptyGuid(s), [Is].True, s)
        Next
        Assert.That([Global].IsEmptyGuid("8d404aa55b144590b1c9d9791face516"), [Is].False)
    End Sub

    <Test>
    Public Sub Separators()
        ' Every character listed in the second argument is removed, not only whitespace, so "a
        ' b-c.d" becomes "abcd".
        Assert.That([Global].RemoveWhiteSpace("a b-c.d", " -."), [Is].EqualTo("abcd"))
        Dim c As PROP_CLASS, id As Integer
        ' Old id 3 maps to class STD_FILE and keeps id 3. The overload that returns the class maps
        ' NONE to CUSTOM and sets id to 0.
        [Global].OldFileToNew(3, c, id)
        Assert.That(c, [Is].EqualTo(PROP_CLASS.STD_FILE)) : Assert.That(id, [Is].EqualTo(3))
        Assert.That([Global].OldFileToNew([Global].OLD_FILE_ID.NONE, id), [Is].EqualTo(PROP_CLASS.CUSTOM))
        Assert.That(id, [Is].EqualTo(0))
    End Sub
End Class

''' <summary>A language pack with one German text, as the multi-language strings read it.</summary>
Public Class GermanPack
    Implements ILRSProvider
    Public Function GetNamespaces() As IEnumerable(Of String) Implements ILRSProvider.GetNamespaces
        Return New String() {"GLOBAL-STRINGS"}
    End Function
    Public Function LoadNamespace(ns As String, lng As Language) As IEnumerable(Of LRSItem) Implements ILRSProvider.LoadNamespace
        ' Any language other than German gets no items, so the English lookups below miss the key.
        If lng <> Language.German Then Return New LRSItem() {}
        Return New LRSItem() {New LRSItem("mtrTEST") With {.Value = "Prüfwerk GmbH"}}
    End Function
End Class

<TestFixture>
Public Class MultiLangTests
    <Test>
    Public Sub KeyIsReadInTheLanguageThatHasIt()
        ' The provider is added to the shared LRS singleton, so it stays registered for any later
        ' test in the same run.
        Singleton(Of LRS).Instance.AddProvider(New GermanPack)
        Assert.That(SMAP6.Base.Utils.GetMulStr("mtrTEST", Language.German), [Is].EqualTo("Prüfwerk GmbH"))
        Assert.That(SMAP6.Base.Utils.HasMulstr("mtrTEST", Language.German), [Is].True)
        Assert.That(SMAP6.Base.Utils.HasMulstr("mtrTEST", Language.English), [Is].False)
        ' When the language lacks the key, GetMulStr returns the key itself.
        Assert.That(SMAP6.Base.Utils.GetMulStr("mtrTEST", Language.English), [Is].EqualTo("mtrTEST"))
    End Sub
End Class

<TestFixture>
Public Class UnitTests
    <SetUp>
    Public Sub Invariant()
        ' The invariant culture makes "12.5" parse with a dot and makes formatted output use a
        ' dot, whatever the machine's culture is.
        System.Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    <Test>
    Public Sub ValuesAreKeptInTheBaseUnit()
        ' Values are kept in metres, so 12.5 mm is 12.5 / 1000 = 0.0125. Formatting converts back
        ' to 12.5 in the requested unit.
        Assert.That(CDbl(UnitMan.ValueFromStringAndUnit("12.5", UNIT_CLASS.LENGTH, UNIT.MILLIMETER)), [Is].EqualTo(0.0125).Within(0.000000001))
        Assert.That(UnitMan.ValueToString(0.0125, UNIT_CLASS.LENGTH, UNIT.MILLIMETER, VAL_FORMAT.GENERAL), [Is].EqualTo("12.5"))
        ' 0.0254 m is one inch, and format I2 gives two decimals, "1.00".
        Assert.That(UnitMan.ValueToString(0.0254, UNIT_CLASS.LENGTH, UNIT.INCH, VAL_FORMAT.I2), [Is].EqualTo("1.00"))
        Assert.That(UnitMan.ValueToUnit(Math.PI / 2, UNIT_CLASS.ANGLE, UNIT.DEG, True), [Is].EqualTo(90.0))
        Assert.That(UnitMan.ValueFromUnit(90, UNIT_CLASS.ANGLE, UNIT.DEG), [Is].EqualTo(Math.PI / 2).Within(0.0000000001))
    End Sub

    <Test>
    Public Sub UnitTextOfAnotherUnitOrClassIsReported()
        ' Unit text that differs from the expected unit throws. uWant carries the unit found in
        ' the text, and ucWant carries its class when the class differs too.
        Dim e1 = Assert.Throws(Of UnitMismatchException)(Sub() UnitMan.ValueFromStringAndUnit("1 in", UNIT_CLASS.LENGTH, UNIT.MILLIMETER))
        Assert.That(e1.uWant, [Is].EqualTo(UNIT.INCH))
        Dim e2 = Assert.Throws(Of UnitClassMismatchException)(Sub() UnitMan.ValueFromStringAndUnit("5 °", UNIT_CLASS.LENGTH, UNIT.MILLIMETER))
        Assert.That(e2.ucWant, [Is].EqualTo(UNIT_CLASS.ANGLE))
        Assert.Throws(Of UnknownUnitException)(Sub() UnitMan.UnitFromString("furlong", UNIT_CLASS.LENGTH, UNIT.MILLIMETER))
    End Sub

    <Test>
    Public Sub TextWithoutGivenUnitSetsClassUnitAndFormat()
        Dim uc As UNIT_CLASS = UNIT_CLASS.unknown, u As UNIT = UNIT.unknown, vf As VAL_FORMAT
        ' ValueFromString fills class, unit and format from the text: 3 1/2 in is 3.5 × 0.0254 =
        ' 0.0889 m, in FRACTION format. Formatting back gives "3 1/2" without the unit.
        Dim v = UnitMan.ValueFromString("3 1/2 in", uc, u, vf)
        Assert.That(uc, [Is].EqualTo(UNIT_CLASS.LENGTH)) : Assert.That(u, [Is].EqualTo(UNIT.INCH))
        Assert.That(vf, [Is].EqualTo(VAL_FORMAT.FRACTION))
        Assert.That(CDbl(v), [Is].EqualTo(0.0889).Within(0.000000001))
        Assert.That(UnitMan.ValueToString(v, uc, u, vf), [Is].EqualTo("3 1/2"))
        ' uc is reset so the class is detected again. Text that is not a number comes back
        ' unchanged, as a PLAIN_STRING with format str.
        uc = UNIT_CLASS.unknown
        Assert.That(UnitMan.ValueFromString("M12x1.5", uc, u, vf), [Is].EqualTo("M12x1.5"))
        Assert.That(vf, [Is].EqualTo(VAL_FORMAT.str)) : Assert.That(uc, [Is].EqualTo(UNIT_CLASS.PLAIN_STRING))
    End Sub

    <Test>
    Public Sub ClassesUnitsAndTypes()
        Dim uc As UNIT_CLASS = UNIT_CLASS.unknown, u As UNIT
        UnitMan.UnitFromString("kg", uc, u)
        Assert.That(uc, [Is].EqualTo(UNIT_CLASS.MASS)) : Assert.That(u, [Is].EqualTo(UNIT.KILOGRAM))
        ' The LENGTH units are joined with "|" in this fixed order.
        Assert.That(UnitMan.AllUnitStrings(UNIT_CLASS.LENGTH), [Is].EqualTo("mm|cm|m|in|ft"))
        Assert.That(UnitMan.UnitClassFromString(UnitMan.UnitClassToString(UNIT_CLASS.ANGLE)), [Is].EqualTo(UNIT_CLASS.ANGLE))
        Assert.That(UnitMan.HasUnit(UNIT_CLASS.ANGLE, UNIT.INCH), [Is].False)
        Assert.That(UnitMan.UnitClassDataType(UNIT_CLASS.BOOL), [Is].EqualTo(VAR_TYPE.bool))
        ' UNIT_CLASS.unknown has no data type and throws instead of returning a default.
        Assert.Throws(Of NotSupportedException)(Sub() UnitMan.UnitClassDataType(UNIT_CLASS.unknown))
        Assert.That(UnitMan.ValueFromStringAndUnit("1", UNIT_CLASS.BOOL), [Is].EqualTo(True))
    End Sub
End Class

<TestFixture>
Public Class VersionTests
    <Test>
    Public Sub TextAndIntegerForms()
        ' The integer form is major × 100 + minor digits. "2.05" gives 205, "2.5" is read as minor
        ' 50 and shown as "2.50", and "3" gives 300.
        Assert.That(New SmapVersion("2.05").ToInteger, [Is].EqualTo(205))
        Assert.That(New SmapVersion("2.5").ToString, [Is].EqualTo("2.50"))
        Assert.That(New SmapVersion("3").ToInteger, [Is].EqualTo(300))
        Assert.That(New SmapVersion(107).ToString, [Is].EqualTo("1.07"))
        Assert.Throws(Of InvalidVersionException)(Function() New SmapVersion("1.2.3"))
        Assert.Throws(Of InvalidVersionException)(Function() New SmapVersion("a"))
    End Sub

    <Test>
    Public Sub Comparison()
        ' ".10" is minor 10 and ".9" is minor 90, so 110 < 190 and "1.10" sorts before "1.9".
        Assert.That(New SmapVersion("1.10").CompareTo(New SmapVersion("1.9")), [Is].LessThan(0))
        Assert.That(New SmapVersion(2, 0).Equals(New SmapVersion("2")), [Is].True)
        Dim a = GUIDVer.EMPTY, b = GUIDVer.EMPTY
        ' Changing a's version must leave b, taken from the same EMPTY, at 0.
        a.Version.FromInteger(300)
        Assert.That(b.Version.ToInteger, [Is].EqualTo(0))
        ' ToString joins the GUID text and the version with ";".
        Assert.That(New GUIDVer("ab", "1.00").ToString, [Is].EqualTo("ab;1.00"))
    End Sub
End Class

<TestFixture>
Public Class SettingsTests
    <Test>
    Public Sub SavedSettingsAreReadBack()
        Dim dir As String = Path.Combine(Path.GetTempPath, "smap6settings_" & Guid.NewGuid.ToString("N"))
        ' Settings holds shared state, so these values persist into other tests that read
        ' Settings.
        Settings.SMAPFolder = dir
        Settings.WorkingFolder = "w"
        Settings.NumberOfFiles = 7
        Settings.DefaultLanguage = Language.German
        Assert.That(Settings.SaveSettings, [Is].True)
        ' The folder is changed after saving, so reading back "w" shows LoadSettings replaced it
        ' from the file.
        Settings.WorkingFolder = "x"
        ' LoadSettings finds the file through the license client's SMAPFolder, as the CORRUPT case
        ' below shows when that folder points elsewhere.
        Dim lic As New Licensing.LicenseClient With {.SMAPFolder = dir}
        Assert.That(Settings.LoadSettings(lic, True, Licensing.LIC_PRODUCTS.LP_PM_GENERAL), [Is].EqualTo(Settings.LOAD_SETTINGS_RESULT.OK))
        Assert.That(Settings.WorkingFolder, [Is].EqualTo("w"))
        Assert.That(Settings.NumberOfFiles, [Is].EqualTo(7))
        Assert.That(Settings.SupportedLanguages(0), [Is].EqualTo(Language.German))
        Dim file As String = Path.Combine(dir, Settings.FILE_NAME)
        ' Editing the saved file outside SaveSettings yields TAMPERED, yet the edited value 9 is
        ' still loaded.
        IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace(">7<", ">9<"))
        Assert.That(Settings.LoadSettings(lic, True, 0), [Is].EqualTo(Settings.LOAD_SETTINGS_RESULT.TAMPERED))
        Assert.That(Settings.NumberOfFiles, [Is].EqualTo(9))
        ' A folder without the settings file gives CORRUPT.
        lic.SMAPFolder = Path.Combine(dir, "none")
        Assert.That(Settings.LoadSettings(lic, True, 0), [Is].EqualTo(Settings.LOAD_SETTINGS_RESULT.CORRUPT))
        Directory.Delete(dir, True)
    End Sub
End Class

<TestFixture>
Public Class FileServerTests
    <Test>
    Public Sub PathText()
        Assert.That(FileServer.GetFileName("c:\a\b.prt"), [Is].EqualTo("b.prt"))
        ' Both separators and a trailing slash are handled, so "/a/b.prt/" still gives "b.prt".
        ' Only the last extension is stripped, so "b.c.prt" gives "b.c".
        Assert.That(FileServer.GetFileName("/a/b.prt/"), [Is].EqualTo("b.prt"))
        Assert.That(FileServer.GetFileNameWithoutExtension("a\b.c.prt"), [Is].EqualTo("b.c"))
        Assert.That(FileServer.GetExtensionName("a\b"), [Is].EqualTo(""))
        Assert.That(FileServer.GetParentFolderName("a\b\c.prt"), [Is].EqualTo("a\b"))
        ' The leading "\\" server prefix is kept, while repeated or mixed separators inside the
        ' path collapse to one backslash.
        Assert.That(FileServer.RepairPath("\\srv//a\\b/c"), [Is].EqualTo("\\srv\a\b\c"))
        ' The text is trimmed, and ':' and '*' are replaced by '_'.
        Assert.That(FileServer.PathFromNorm(" DIN 912: M*12 ", True), [Is].EqualTo("DIN 912_ M_12"))
        Assert.That(FileServer.TrimSlash("\a\b\"), [Is].EqualTo("a\b"))
        Assert.That(FileServer.BuildPath("a\", "\b"), [Is].EqualTo("a" & Path.DirectorySeparatorChar & "b"))
        Assert.That(SMAP6.Base.Utils.GetLastCat("Screws\Hex\"), [Is].EqualTo("Hex"))
    End Sub

    <Test>
    Public Sub PathPartChecks()
        FileServer.ValidatePathPart("M12-x", Language.English, 0, 1, True)
        ' With these arguments, "Ø12" and a space are rejected while letters, digits and '-' pass.
        Assert.Throws(Of ArgumentException)(Sub() FileServer.ValidatePathPart("Ø12", Language.English, 0, 1, True))
        Assert.Throws(Of ArgumentException)(Sub() FileServer.ValidatePathPart("a b", Language.English, 0, 1, True))
        Assert.Throws(Of ArgumentException)(Sub() FileServer.ValidatePathPart("a?b", Language.Empty, 32, 1, False))
        ' With 32 passed, a 33-character part is rejected.
        Assert.Throws(Of ArgumentException)(Sub() FileServer.ValidatePathPart(New String("x"c, 33), Language.Empty, 32, 1, False))
    End Sub

    <Test>
    Public Sub UniqueNamesAndNumberedFolders()
        Dim dir As String = Path.Combine(Path.GetTempPath, "smap6fs_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim p As String = FileServer.BuildPath(dir, "part.prt")
        ' While no file exists, the path comes back unchanged. Once part.prt and part(1).prt
        ' exist, the next free number in the given brackets, part(2).prt, is returned.
        Assert.That(FileServer.GetUniqueFileName(p, "(", ")", True, False), [Is].EqualTo(p))
        IO.File.WriteAllText(p, "")
        IO.File.WriteAllText(FileServer.BuildPath(dir, "part(1).prt"), "")
        Assert.That(FileServer.GetUniqueFileName(p, "(", ")", True, False), [Is].EqualTo(FileServer.BuildPath(dir, "part(2).prt")))
        ' Count 0 returns the base folder itself.
        Assert.That(FileServer.GetFolderByCount(dir, 0, False), [Is].EqualTo(dir))
        Dim f1 As String = FileServer.GetFolderByCount(dir, 1, True)
        IO.File.WriteAllText(FileServer.BuildPath(f1, "x"), "")
        ' After a file is placed in the folder from the first call, the same call returns folder
        ' 002.
        Assert.That(FileServer.GetFolderByCount(dir, 1, True), [Is].EqualTo(FileServer.BuildPath(dir, "002")))
        Assert.That(FileServer.GetFiles(dir, "part*.prt").Length, [Is].EqualTo(2))
        ' A folder that does not exist yields an empty array instead of an exception.
        Assert.That(FileServer.GetFiles(FileServer.BuildPath(dir, "none"), "*").Length, [Is].EqualTo(0))
        Settings.WorkingFolder = dir
        Assert.That([Global].IsInSMAPflds(FileServer.BuildPath(dir, "001\x")), [Is].True)
        ' dir & "x\y" shares dir's text as a prefix but is not inside dir, so it must not count.
        Assert.That([Global].IsInSMAPflds(dir & "x\y"), [Is].False)
        Directory.Delete(dir, True)
    End Sub
End Class

Public Class CzechException
    Inherits FilterLangException
    Public Sub New()
        ' The exception is tagged with Czech, so a log's FilterLang decides whether it is kept.
        MyBase.New("c", Language.Czech)
    End Sub
End Class

<TestFixture>
Public Class LogTests
    <Test>
    Public Sub MemoryLogKeepsWhatItsModeAccepts()
        Dim lm As New MemoryLogMan
        ' MemoryLogMan answers a YesNo question with Yes.
        Assert.That(lm.Log("a question", MsgBoxStyle.YesNo, LogMan.LOG_MODE.ERR), [Is].EqualTo(MsgBoxResult.Yes))
        lm.Log("only a line break", MsgBoxStyle.OkOnly, LogMan.LOG_MODE.NL)
        lm.FilterLang = Language.German
        lm.Log(New CzechException)
        lm.FilterLang = Language.Empty
        lm.Log(New CzechException)
        ' The expected text is the question, one line break and the message of the exception
        ' logged with FilterLang Empty. Neither the NL call's text nor the entry filtered under
        ' German appears.
        Assert.That(lm.ToString, [Is].EqualTo("a question" & vbCrLf & New CzechException().Message))
    End Sub

    <Test>
    Public Sub EmptyAndExceptionLogs()
        ' EmptyLogMan answers No when built with False and Ok when built with True.
        Assert.That(New EmptyLogMan(False).Log("?", MsgBoxStyle.YesNo), [Is].EqualTo(MsgBoxResult.No))
        Assert.That(New EmptyLogMan(True).Log("?", MsgBoxStyle.OkCancel), [Is].EqualTo(MsgBoxResult.Ok))
        Dim ex As New InvalidVersionException("x")
        Dim el As New ExceptionLogMan
        ' ExceptionLogMan rethrows the very exception instance it was given.
        Assert.That(Assert.Throws(Of InvalidVersionException)(Sub() el.Log(ex)), [Is].SameAs(ex))
    End Sub

    <Test>
    Public Sub LogBaseFallsBackOnTheSharedLog()
        Dim sl As New MemoryLogMan
        SharedLogBase.lm = sl
        Dim b As New LogBase
        ' With no log of its own, LogBase writes to the shared log. Once b.lm is set, its entries
        ' go only there.
        b.Log("to shared")
        b.lm = New MemoryLogMan
        b.Log("to own")
        Assert.That(sl.ToString, [Is].EqualTo("to shared"))
        Assert.That(b.lm.ToString, [Is].EqualTo("to own"))
        ' The shared log is cleared so later tests do not write into this one.
        SharedLogBase.lm = Nothing
    End Sub
End Class
