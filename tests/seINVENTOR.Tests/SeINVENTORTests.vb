Imports System.Windows.Forms
Imports seINVENTOR

' The jobs of 001_seINVENTOR through its own forms, on the native stand-ins of stubs/Native (licence always refused).
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SeINVENTORTests
    ''' <summary>
    ''' Scratch folder for one test, made fresh in SetUp and removed with its contents in TearDown.
    ''' </summary>
    Private work As String
    ''' <summary>
    ''' Settings file beside the tests. RunAndClick starts the program with this folder as its
    ''' working folder, so the program reads and writes this same file.
    ''' </summary>
    Private ReadOnly ini As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "seinventor.ini")

    <SetUp> Public Sub SetUp()
        ' The expected schema folder "/opt/se\schema" is built from this install folder.
        Environment.SetEnvironmentVariable("SE_PATHNAME", "/opt/se")
        ' MONO_IOMAP=all lets Mono resolve backslashes and mismatched case in Windows-style paths
        ' on this file system.
        Environment.SetEnvironmentVariable("MONO_IOMAP", "all")
        ' Each start then finds no saved options unless the test writes the file. File.Delete
        ' raises no error when the file is missing.
        File.Delete(ini)
        work = NewFolder()
    End Sub

    <TearDown> Public Sub TearDown()
        ' Forms are disposed first. Once the default main form is disposed, My.Forms builds a new
        ' one, so the next StartMain runs frmMain_Load again.
        DisposeForms()
        Directory.Delete(work, True)
    End Sub

    ' The program's main form as frmMain_Load leaves it.
    Private Function StartMain() As frmMain
        ' This is the default instance, so the visibility check made after the import form closes
        ' sees this same form.
        Dim m As frmMain = seINVENTOR.My.MyProject.Forms.frmMain
        m.Show()
        ' Pumps pending window messages so that visibility changes made while loading take effect
        ' before the asserts run.
        Application.DoEvents()
        Return m
    End Function

    <Test> Public Sub Start_LicenceRefused_ShowsOnlyExitAndMessage()
        Dim m As frmMain = StartMain()
        Assert.IsFalse(m._Command1_0.Visible)
        Assert.IsTrue(m._Command1_500.Visible)
        Assert.IsTrue(m.LicenseMessage.Visible)
        ' The install folder and "\schema" are joined with a backslash, even though the install
        ' path uses forward slashes.
        Assert.AreEqual("/opt/se\schema", Options.SchemaDir)
    End Sub

    <Test> Public Sub Start_PathLongerThan2048_IsKeptAndGetsTheSEFolder()
        Dim old As String = Environment.GetEnvironmentVariable("PATH")
        ' 200 copies of the 14-character entry, joined by 199 semicolons, give 2999 characters.
        Dim longPath As String = String.Join(";", Enumerable.Repeat("/opt/tools/bin", 200))
        Try
            Environment.SetEnvironmentVariable("PATH", longPath)
            StartMain()
            Assert.AreEqual(longPath & ";/opt/se", Environment.GetEnvironmentVariable("PATH"))
        Finally
            ' PATH belongs to the whole process, so it is restored for the tests that follow.
            Environment.SetEnvironmentVariable("PATH", old)
        End Try
    End Sub

    <Test> Public Sub Import_TwoInventorFiles_WritesXtAndLogInTarget()
        File.WriteAllText(Path.Combine(work, "shaft 1.ipt"), "IPT SHAFT")
        File.WriteAllText(Path.Combine(work, "top.iam"), "IAM TOP")
        Dim m As frmMain = StartMain()
        ' The form is hidden so the last assert can show that closing the import form brings it
        ' back.
        m.Hide()
        ' Set after StartMain, because loading the main form fills Options from the settings file.
        Options.ImportPath = work
        Dim f As New frmINVENTORIn()
        f.Show()
        f.filList.SetSelected(0, True)
        f.filList.SetSelected(1, True)
        f.cmdProcess.PerformClick()
        ' "shaft 1.ipt" becomes "shaft_1.x_t": the space turns into an underscore, and the output
        ' goes to an import subfolder of the import folder.
        Dim x As String = File.ReadAllText(Path.Combine(work, "import", "shaft_1.x_t"))
        StringAssert.Contains("IPT SHAFT", x)
        StringAssert.Contains("schema: /opt/se\schema", x)
        StringAssert.Contains("IAM TOP", File.ReadAllText(Path.Combine(work, "import", "top.x_t")))
        Assert.IsTrue(File.Exists(Path.Combine(work, "import", "top.log")))
        ' The run must leave the chosen import folder unchanged.
        Assert.AreEqual(work, Options.ImportPath)
        f.Close()
        Assert.IsTrue(m.Visible)
    End Sub

    <Test> Public Sub Import_MissingInput_ShowsErrorAndStopsBatch()
        File.WriteAllText(Path.Combine(work, "a.ipt"), "IPT A")
        File.WriteAllText(Path.Combine(work, "b.ipt"), "IPT B")
        StartMain()
        Options.ImportPath = work
        Dim f As New frmINVENTORIn()
        f.Show()
        f.filList.SetSelected(0, True)
        f.filList.SetSelected(1, True)
        ' The file is deleted after it is selected, so the list still holds it and the first
        ' conversion fails when reading it.
        File.Delete(Path.Combine(work, "a.ipt"))
        ' CatchMessageBoxes closes the error box so that the click can return. Each caught entry
        ' starts with the box caption.
        Dim boxes As List(Of String) = CatchMessageBoxes(Sub() f.cmdProcess.PerformClick())
        Assert.AreEqual(1, boxes.Count)
        StringAssert.StartsWith("Solid Edge STEP", boxes(0))
        StringAssert.Contains("Cannot read the input file", boxes(0))
        ' No output for b shows that the batch stops at the first failure.
        Assert.IsFalse(File.Exists(Path.Combine(work, "import", "b.x_t")))
    End Sub

    <Test> Public Sub Exit_SavesOptions_NewStartReadsThemBack()
        File.WriteAllText(ini, "ImportPath=" & work & vbLf)
        ' Bounds come from a new main form that is never shown, so the button centre follows the
        ' designer layout. The \ operator halves by rounding down.
        Dim exitButton As Drawing.Rectangle = New frmMain()._Command1_500.Bounds
        ' The program runs in its own process, ends through the Exit button, and must return exit
        ' code 0.
        Assert.AreEqual(0, RunAndClick("seINVENTOR.exe", "Solid Edge INVENTOR", exitButton.Location + New Drawing.Size(exitButton.Width \ 2, exitButton.Height \ 2)))
        Dim saved As String = File.ReadAllText(ini)
        StringAssert.Contains("ImportPath=" & work, saved)
        ' Saving writes options that the file never held, such as the export drive.
        StringAssert.Contains("ExportDrive=c:", saved)
        ' A new start in this process reads back the file that the separate run wrote.
        StartMain()
        Assert.AreEqual(work, Options.ImportPath)
    End Sub
End Class
