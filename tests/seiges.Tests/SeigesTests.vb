Imports System.Windows.Forms
Imports seiges

' The jobs of 020_seiges through its own forms, on the native stand-ins of stubs/Native (licence always refused).
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SeigesTests
    ''' <summary>
    ''' Per-test scratch folder; the conversions write their import and export subfolders under it.
    ''' </summary>
    Private work As String
    ''' <summary>
    ''' Settings file in the tests' folder. The program started by RunAndClick uses that folder as
    ''' its working folder and so shares this file.
    ''' </summary>
    Private ReadOnly ini As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "seiges.ini")

    <SetUp> Public Sub SetUp()
        ' The schema folder and the PATH suffix checked at start are both derived from this
        ' folder.
        Environment.SetEnvironmentVariable("SE_PATHNAME", "/opt/se")
        ' MONO_IOMAP=all lets Mono map Windows-style separators and case onto the file system.
        Environment.SetEnvironmentVariable("MONO_IOMAP", "all")
        ' Removing saved options means loading starts from defaults unless a test writes the file.
        File.Delete(ini)
        work = NewFolder()
    End Sub

    <TearDown> Public Sub TearDown()
        ' Once the default main form is disposed, My.Forms makes a new one, so the next start
        ' loads again.
        DisposeForms()
        Directory.Delete(work, True)
    End Sub

    ' The program's main form as frmMain_Load leaves it: options loaded, schema folder under the install folder.
    Private Function StartMain() As frmMain
        Dim m As frmMain = seiges.My.MyProject.Forms.frmMain
        m.Show()
        ' Runs pending messages so that load-time visibility is settled before the checks.
        Application.DoEvents()
        Return m
    End Function

    <Test> Public Sub Start_LicenceRefused_ShowsOnlyExitAndMessage()
        Dim m As frmMain = StartMain()
        Assert.IsFalse(m._Command1_0.Visible)
        Assert.IsFalse(m._Command1_1.Visible)
        Assert.IsTrue(m._Command1_500.Visible)
        Assert.IsTrue(m.LicenseMessage.Visible)
        Assert.AreEqual("/opt/se\schema", Options.SchemaDir)
        ' Loading appends the install folder to PATH, separated by a semicolon.
        StringAssert.EndsWith(";/opt/se", Environment.GetEnvironmentVariable("PATH"))
    End Sub

    <Test> Public Sub Import_IgesFiles_WritesXtAndLogPerFile()
        File.WriteAllText(Path.Combine(work, "part a.igs"), "IGES A")
        File.WriteAllText(Path.Combine(work, "b.igs"), "IGES B")
        StartMain()
        ' Set after StartMain, since loading fills Options from the settings file.
        Options.ImportPath = work
        Dim f As New frmIGESIn()
        f.Show()
        ' Choosing the third import option is recorded in the output as option 7.
        f._optImportOption_2.Checked = True
        f.filList.SetSelected(0, True)
        f.filList.SetSelected(1, True)
        f.cmdProcess.PerformClick()
        ' "part a.igs" becomes "part_a.x_t" in the import subfolder, with the space replaced by an
        ' underscore.
        Dim x As String = File.ReadAllText(Path.Combine(work, "import", "part_a.x_t"))
        StringAssert.Contains("IGES A", x)
        StringAssert.Contains("import option: 7", x)
        Assert.IsTrue(File.Exists(Path.Combine(work, "import", "b.x_t")))
        ' The log is named after the input and notes that the output was written.
        StringAssert.Contains("output written", File.ReadAllText(Path.Combine(work, "import", "b.log")))
    End Sub

    <Test> Public Sub Export_XtAndPar_WritesIgesWithHeaderAndUnits()
        File.WriteAllText(Path.Combine(work, "p.x_t"), "XT P")
        File.WriteAllText(Path.Combine(work, "q.par"), "PAR Q")
        StartMain()
        Options.ExportPath = work
        Dim f As New frmIGESOut()
        f.Show()
        f.TextAuthor.Text = "Ann"
        ' Unit index 0 shows up as inch, and solids/surfaces index 0 as export value 1.
        f._optOutUnit_0.Checked = True
        f._optSolidsSurf_0.Checked = True
        f.filList.SetSelected(0, True)
        f.filList.SetSelected(1, True)
        f.cmdProcess.PerformClick()
        ' Output keeps the base name with an .igs extension, under an export subfolder.
        Dim p As String = File.ReadAllText(Path.Combine(work, "export", "p.igs"))
        StringAssert.Contains("IGES export of X_T", p)
        StringAssert.Contains("author: Ann", p)
        StringAssert.Contains("units: inch", p)
        StringAssert.Contains("export as: 1", p)
        ' A .par input takes the PAR/PSM route.
        StringAssert.Contains("IGES export of PAR/PSM", File.ReadAllText(Path.Combine(work, "export", "q.igs")))
        Assert.IsTrue(File.Exists(Path.Combine(work, "export", "q.log")))
    End Sub

    ''' <summary>
    ''' In all-files mode no entry is selected. Each form converts every file its list shows.
    ''' </summary>
    <Test> Public Sub AllFilesMode_ImportAndExport_ConvertEveryListedFile()
        File.WriteAllText(Path.Combine(work, "a.igs"), "IGES A")
        File.WriteAllText(Path.Combine(work, "p.x_t"), "XT P")
        StartMain()
        ' Both forms share one folder. The asserts then show that import takes the .igs file and
        ' export takes the .x_t file.
        Options.ImportPath = work
        Options.ExportPath = work
        Dim i As New frmIGESIn()
        i.Show()
        i._FileMode_0.Checked = True
        Dim o As New frmIGESOut()
        o.Show()
        o._FileMode_0.Checked = True
        ' An empty list means neither run raised a message box.
        Assert.IsEmpty(CatchMessageBoxes(Sub()
                                             i.cmdProcess.PerformClick()
                                             o.cmdProcess.PerformClick()
                                         End Sub))
        Assert.IsTrue(File.Exists(Path.Combine(work, "import", "a.x_t")))
        Assert.IsTrue(File.Exists(Path.Combine(work, "export", "p.igs")))
    End Sub

    <Test> Public Sub Import_MissingInput_ShowsErrorAndStopsBatch()
        File.WriteAllText(Path.Combine(work, "a.igs"), "IGES A")
        File.WriteAllText(Path.Combine(work, "b.igs"), "IGES B")
        StartMain()
        Options.ImportPath = work
        Dim f As New frmIGESIn()
        f.Show()
        f.filList.SetSelected(0, True)
        f.filList.SetSelected(1, True)
        ' Deleted after selection, so the list still names it and the first conversion fails on
        ' reading it.
        File.Delete(Path.Combine(work, "a.igs"))
        Dim boxes As List(Of String) = CatchMessageBoxes(Sub() f.cmdProcess.PerformClick())
        Assert.AreEqual(1, boxes.Count)
        ' The caption of the error box comes first in each caught entry.
        StringAssert.StartsWith("Solid Edge IGES", boxes(0))
        StringAssert.Contains("Cannot read the input file", boxes(0))
        ' The second file is never converted, showing that the batch stops at the first error.
        Assert.IsFalse(File.Exists(Path.Combine(work, "import", "b.x_t")))
    End Sub

    <Test> Public Sub Exit_SavesOptions_NewStartReadsThemBack()
        File.WriteAllText(ini, "ImportPath=" & work & vbLf & "exportAuthor=Bo" & vbLf)
        ' Bounds from an unshown form give the Exit button's designer-layout centre. Rounding down
        ' comes from the \ operator.
        Dim exitButton As Drawing.Rectangle = New frmMain()._Command1_500.Bounds
        ' Runs the program as its own process and expects exit code 0 after Exit.
        Assert.AreEqual(0, RunAndClick("seiges.exe", "Solid Edge IGES", exitButton.Location + New Drawing.Size(exitButton.Width \ 2, exitButton.Height \ 2)))
        Dim saved As String = File.ReadAllText(ini)
        StringAssert.Contains("ImportPath=" & work, saved)
        ' Saving writes the body export option, which the prepared file never held.
        StringAssert.Contains("exportBodyExportOption=2001", saved)
        StartMain()
        Assert.AreEqual(work, Options.ImportPath)
        ' The export author written beforehand is read back at the new start.
        Assert.AreEqual("Bo", Options.exportAuthor)
    End Sub
End Class
