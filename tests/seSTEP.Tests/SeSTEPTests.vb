Imports System.Windows.Forms
Imports seSTEP

' The jobs of 018_seSTEP through its own forms, on the native stand-ins of stubs/Native (licence always refused).
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SeSTEPTests
    ''' <summary>
    ''' Scratch folder holding the inputs and the import and export subfolders; created per test and
    ''' deleted recursively afterwards.
    ''' </summary>
    Private work As String
    ''' <summary>
    ''' Settings file in the tests' folder, which is also the working folder of the program started
    ''' by RunAndClick.
    ''' </summary>
    Private ReadOnly ini As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "sestep.ini")

    <SetUp> Public Sub SetUp()
        ' Both the schema folder expected below and the translator paths depend on this install
        ' folder.
        Environment.SetEnvironmentVariable("SE_PATHNAME", "/opt/se")
        ' MONO_IOMAP=all makes Mono accept Windows-style separators and case in paths.
        Environment.SetEnvironmentVariable("MONO_IOMAP", "all")
        File.Delete(ini)
        ' A fresh folder per test keeps one test's outputs out of another's file lists.
        work = NewFolder()
    End Sub

    <TearDown> Public Sub TearDown()
        ' Disposing the default main form makes My.Forms create a new one, so each StartMain
        ' reloads options.
        DisposeForms()
        Directory.Delete(work, True)
    End Sub

    ' The program's main form as frmMain_Load leaves it.
    Private Function StartMain() As frmMain
        Dim m As frmMain = seSTEP.My.MyProject.Forms.frmMain
        m.Show()
        ' Lets queued messages run so the load's visibility changes are in place before asserting.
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
        ' With no saved options, the STEP translator path defaults to the tests' folder.
        Assert.AreEqual(TestContext.CurrentContext.TestDirectory, Options.StepTransPath)
    End Sub

    <Test> Public Sub Import_StepFiles_WritesXtAndLogPerFile()
        File.WriteAllText(Path.Combine(work, "gear a.stp"), "STEP A")
        File.WriteAllText(Path.Combine(work, "b.stp"), "STEP B")
        StartMain()
        ' Set after loading, since frmMain_Load fills Options from the settings file.
        Options.ImportPath = work
        Dim f As New frmSTEPIn()
        f.Show()
        f.filList.SetSelected(0, True)
        f.filList.SetSelected(1, True)
        f.cmdProcess.PerformClick()
        ' The space in "gear a.stp" becomes an underscore, and the output sits in an import
        ' subfolder.
        StringAssert.Contains("STEP A", File.ReadAllText(Path.Combine(work, "import", "gear_a.x_t")))
        Assert.IsTrue(File.Exists(Path.Combine(work, "import", "b.x_t")))
        ' Each input gets its own log, named after the input, next to its output.
        StringAssert.Contains("STEP import to X_T", File.ReadAllText(Path.Combine(work, "import", "gear_a.log")))
    End Sub

    <Test> Public Sub Export_XtAndPar_WritesStepWithHeaderClassAndUnits()
        File.WriteAllText(Path.Combine(work, "p.x_t"), "XT P")
        File.WriteAllText(Path.Combine(work, "q.psm"), "PSM Q")
        StartMain()
        Options.ExportPath = work
        Dim f As New frmSTEPOut()
        f.Show()
        f.TextAuthor.Text = "Ann"
        f.TextDescription.Text = "bracket"
        ' Index 1 of the solid body options yields the Class IV surface model line, and index 3 of
        ' the units yields inches.
        f._optSolidBody_1.Checked = True
        f._optOutUnits_3.Checked = True
        f.filList.SetSelected(0, True)
        f.filList.SetSelected(1, True)
        f.cmdProcess.PerformClick()
        ' Exports go to an export subfolder, keeping the input's base name with a .stp extension.
        Dim p As String = File.ReadAllText(Path.Combine(work, "export", "p.stp"))
        StringAssert.Contains("STEP export of X_T", p)
        StringAssert.Contains("author: Ann", p)
        StringAssert.Contains("description: bracket", p)
        StringAssert.Contains("model class: Class IV surface model", p)
        StringAssert.Contains("units: inches", p)
        ' A .psm input takes the PAR/PSM route, not the X_T one.
        StringAssert.Contains("STEP export of PAR/PSM", File.ReadAllText(Path.Combine(work, "export", "q.stp")))
        Assert.IsTrue(File.Exists(Path.Combine(work, "export", "q.log")))
    End Sub

    <Test> Public Sub Import_MissingInput_ShowsErrorAndStopsBatch()
        File.WriteAllText(Path.Combine(work, "a.stp"), "STEP A")
        File.WriteAllText(Path.Combine(work, "b.stp"), "STEP B")
        StartMain()
        Options.ImportPath = work
        Dim f As New frmSTEPIn()
        f.Show()
        f.filList.SetSelected(0, True)
        f.filList.SetSelected(1, True)
        ' The file is removed after selection, so the list still names it and the first conversion
        ' cannot read it.
        File.Delete(Path.Combine(work, "a.stp"))
        Dim boxes As List(Of String) = CatchMessageBoxes(Sub() f.cmdProcess.PerformClick())
        Assert.AreEqual(1, boxes.Count)
        ' Each caught entry starts with the box caption. A single entry shows the batch reports
        ' only the first failure.
        StringAssert.StartsWith("Solid Edge STEP", boxes(0))
        StringAssert.Contains("Cannot read the input file", boxes(0))
        ' b is never converted because processing stops at the failing file.
        Assert.IsFalse(File.Exists(Path.Combine(work, "import", "b.x_t")))
    End Sub

    <Test> Public Sub Exit_SavesOptions_NewStartReadsThemBack()
        File.WriteAllText(ini, "ImportPath=" & work & vbLf & "Author=Bo" & vbLf)
        ' The new form is never shown. Its designer bounds give the Exit button's centre for the
        ' click.
        Dim exitButton As Drawing.Rectangle = New frmMain()._Command1_500.Bounds
        ' The program must end with exit code 0 after the click on Exit.
        Assert.AreEqual(0, RunAndClick("seSTEP.exe", "Solid Edge STEP", exitButton.Location + New Drawing.Size(exitButton.Width \ 2, exitButton.Height \ 2)))
        Dim saved As String = File.ReadAllText(ini)
        StringAssert.Contains("ImportPath=" & work, saved)
        ' Saving writes the solid body option even though the file held no such key.
        StringAssert.Contains("SolidBody=", saved)
        StartMain()
        Assert.AreEqual(work, Options.ImportPath)
        ' Author is one of the options read at load.
        Assert.AreEqual("Bo", Options.Author)
    End Sub
End Class
