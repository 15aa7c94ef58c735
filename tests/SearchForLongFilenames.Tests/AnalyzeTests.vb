Imports System.IO
Imports Microsoft.Win32
Imports NUnit.Framework
Imports NPOI.SS.UserModel
Imports SearchForLongFilenames
Imports SolidEdge.SolidEdgeFileProperties.Interop

''' <summary>
''' Runs every test on a single-threaded apartment thread, which Windows Forms controls, common
''' dialogs and COM objects such as PropertySetsClass expect.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class AnalyzeTests
    ''' <summary>
    ''' Start sets these for each test, and the TearDown method Finish disposes form and dialogs. A
    ''' test that calls Start a second time must call Finish first, and TearDown then disposes the
    ''' second pair.
    ''' </summary>
    Private d As String, form As Form1, dialogs As Dialogs

    Private Sub Start(Optional keepSettings As Boolean = False, Optional version As String = "110")
        Dim key = "Software\Unigraphics Solutions\Solid Edge\Version " & version
        d = NewFolder()
        ' Sheet looks for the workbook in the current directory, so it has to be the test folder.
        Environment.CurrentDirectory = d
        Environment.SetEnvironmentVariable("windir", AppDomain.CurrentDomain.BaseDirectory)
        Environment.SetEnvironmentVariable("SEINSTALL_VERSION", version & ".0.2.1")
        Environment.SetEnvironmentVariable("SEINSTALL_PATH", d)
        Environment.SetEnvironmentVariable("SEINSTALL_PARASOLID_MINOR", "1")
        ' The program reads its template from beside the running executable, here the test runner.
        Dim template = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "DataPrepUtilitiesTemplate.xlsm")
        ' The template is copied only when it is absent, so later Starts reuse the first copy.
        If Not File.Exists(template) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DataPrepUtilitiesTemplate.xlsm"), template)
        ' Passing False means a missing subtree is not an error, so the very first run does not
        ' throw.
        If Not keepSettings Then Registry.CurrentUser.DeleteSubKeyTree(key & "\DataPrep", False)
        ' StoppedRuns_ReleaseTheReportFile later puts a file at this "logs" path to make the
        ' broken-link analysis fail.
        Registry.CurrentUser.CreateSubKey(key & "\Global").SetValue("LogFileDir", Path.Combine(d, "logs"))
        dialogs = New Dialogs()
        form = New Form1()
        form.Show()
    End Sub

    <TearDown>
    Public Sub Finish()
        dialogs.Dispose()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Looks the control up by member name. If the member is not a T, DirectCast throws
    ''' InvalidCastException and the test fails there.
    ''' </summary>
    Private Function Ctl(Of T)(name As String) As T
        Return DirectCast(Member(form, name), T)
    End Function

    Private Sub Pick(dialog As String, handler As String, path As String)
        ' The answer is registered before the handler runs, so it is already in place when that
        ' handler opens the named dialog.
        dialogs.Expect(Ctl(Of CommonDialog)(dialog), path)
        FormDriver.Handler(form, handler)
    End Sub

    ''' <summary>A CAD file with project properties (name, value pairs) and links.</summary>
    Private Shared Sub MakePart(file As String, props As String(), ParamArray links As String())
        ' The links go in when the file is created, and the properties are written to the same
        ' file afterwards.
        MakeCad(file, links)
        Dim sets As New PropertySetsClass()
        sets.Open(file, False)
        ' props holds name, value pairs, so the loop steps by 2. For example, {"Document Number",
        ' "B-1", "Revision Number", "A"} sets two properties. An odd-length array makes props(i +
        ' 1) throw on its last name.
        For i = 0 To props.Length - 1 Step 2
            DirectCast(sets("ProjectInformation"), Properties)(props(i)).Value = props(i + 1)
        Next
        ' Save comes before Close so the new values are kept in the file.
        sets.Save()
        sets.Close()
    End Sub

    Private Function Report() As String
        ' The report is written into the folder that was analysed, and every test that reads it
        ' points the run at the "cad" subfolder.
        Return File.ReadAllText(Path.Combine(d, "cad", "AnalysisOfSolidEdgefiles.txt"))
    End Function

    ''' <summary>The sheet of the workbook the program showed (written to the current folder).</summary>
    Private Function Sheet(name As String) As ISheet
        Using input = File.OpenRead(Path.Combine(d, "DataPrepUtilitiesTemplate1.xlsm"))
            ' GetSheet returns Nothing for a name the workbook lacks, and Rows then throws on it.
            Return WorkbookFactory.Create(input).GetSheet(name)
        End Using
    End Function

    Private Shared Function Rows(sheet As ISheet) As List(Of String)
        ' Row 0, the header, is skipped, and rows 1 through LastRowNum are kept. Each row becomes
        ' its first 9 cells joined by "|", with a missing row or cell written as "". For example,
        ' "nodoc.par" with only revision A and project Rover gives
        ' "folder|nodoc.par|||||A|Rover|", which is 9 fields. A sheet that has only a header gives
        ' an empty list.
        Return Enumerable.Range(1, sheet.LastRowNum).Select(Function(r) String.Join("|", Enumerable.Range(0, 9).Select(Function(c) If(sheet.GetRow(r)?.GetCell(c)?.ToString(), "")))).ToList()
    End Function

    <Test>
    Public Sub AnalyzeFolder_FillsWorkbookAndReport()
        Start()
        Dim cad = Path.Combine(d, "cad")
        ' The two bracket.par files in folders a and b share a file name and Document Number B-1,
        ' so they account for both the duplicate counts below.
        MakePart(Path.Combine(cad, "a", "bracket.par"), {"Document Number", "B-1", "Revision Number", "A", "Project Name", "Rover"})
        MakePart(Path.Combine(cad, "b", "bracket.par"), {"Document Number", "B-1", "Revision Number", "B", "Project Name", "Rover"})
        ' 125 characters plus ".par" makes 129, one over the 128 limit the report counts.
        MakePart(Path.Combine(cad, "a", New String("x"c, 125) & ".par"), {"Document Number", "L-1", "Revision Number", "A", "Project Name", "Rover"})
        ' Document Number is left out here, which leaves column 5 of this file's row blank.
        MakePart(Path.Combine(cad, "a", "nodoc.par"), {"Revision Number", "A", "Project Name", "Rover"})
        MakePart(Path.Combine(cad, "a", "locked.par"), {"Document Number", "R-1", "Revision Number", "A", "Project Name", "Rover"})
        ' The attribute is set only after MakePart has saved the properties into the file.
        File.SetAttributes(Path.Combine(cad, "a", "locked.par"), FileAttributes.ReadOnly)
        Pick("FolderBrowserDialog2", "Button10_Click", cad)
        Ctl(Of CheckBox)("RBSortExcel").Checked = False
        FormDriver.Handler(form, "Button2_Click")

        Dim text = Report()
        Assert.That(text, Does.Contain("Number of filenames found with > 128 characters is 1"))
        Assert.That(text, Does.Contain("Number of files found where Document Number Property is empty: 1"))
        ' Each duplicate count is 1 even though two files share the name and the number.
        Assert.That(text, Does.Contain("Number of files found with duplicate Document Numbers: 1"))
        Assert.That(text, Does.Contain("Number of files found with duplicate filenames: 1"))
        Assert.That(text, Does.Contain("Number of files that are READ ONLY : 1"))
        ' All five files created above are counted.
        Assert.That(Ctl(Of RichTextBox)("RichTextBox1").Text, Does.Contain("Total Files Processed: 5"))
        Dim s = Sheet("Unmanaged|Insight")
        ' Columns are folder, file name, three blanks, Document Number, Revision, Project and one
        ' trailing blank.
        Assert.That(Rows(s), Does.Contain(Path.Combine(cad, "a") & "|nodoc.par|||||A|Rover|"))
        Assert.That(Rows(s), Does.Contain(Path.Combine(cad, "b") & "|bracket.par||||B-1|B|Rover|"))
        ' GetRow is not null-checked here, so the test relies on every row up to LastRowNum
        ' existing.
        Dim names = Enumerable.Range(1, s.LastRowNum).Select(Function(r) s.GetRow(r).GetCell(1)).ToList()
        Assert.That(names.Select(Function(c) c.ToString()), [Is].Ordered)
        ' At least one bracket.par cell must have an FFFF0000 (opaque red) fill. A cell with no
        ' XSSF fill colour yields Nothing, which never matches.
        Assert.That(names.Where(Function(c) c.ToString() = "bracket.par").Select(Function(c) DirectCast(c.CellStyle, NPOI.XSSF.UserModel.XSSFCellStyle).FillForegroundXSSFColor?.ARGBHex), Has.Some.EqualTo("FFFF0000"))
        Assert.That(s.Workbook.IsSheetHidden(s.Workbook.GetSheetIndex("Teamcenter")))
    End Sub

    <Test>
    Public Sub CrawlLinks_AddsLinkedFilesDraftsAndMissingLinks()
        Start()
        Dim libDir = Path.Combine(d, "lib")
        ' top.asm is made before bolt.par exists, and gone.par is never made, so it stays a
        ' missing link.
        MakePart(Path.Combine(d, "cad", "top.asm"), {"Document Number", "T-1"}, Path.Combine(libDir, "bolt.par"), Path.Combine(libDir, "gone.par"))
        MakePart(Path.Combine(libDir, "bolt.par"), {"Document Number", "BO-1"})
        ' The drawing shares bolt.par's base name; this is what the draft option below looks for.
        MakeCad(Path.Combine(libDir, "bolt.dft"))
        Pick("FolderBrowserDialog2", "Button10_Click", Path.Combine(d, "cad"))
        Ctl(Of CheckBox)("CBCrawlLinks").Checked = True
        ' The test expects the draft option to be enabled once link crawling is checked, so it
        ' checks crawling first.
        Assert.That(Ctl(Of CheckBox)("CBLookForDraftWithSameName").Enabled)
        Ctl(Of CheckBox)("CBLookForDraftWithSameName").Checked = True
        FormDriver.Handler(form, "Button2_Click")
        Dim found = Rows(Sheet("Unmanaged|Insight"))
        ' StartsWith is used because the cells after Document Number are not checked.
        Assert.That(found, Has.Some.StartsWith(libDir & "|bolt.par||||BO-1"))
        Assert.That(found, Has.Some.StartsWith(libDir & "|bolt.dft|"))
        ' For a missing file the message takes the fifth column.
        Assert.That(found, Has.Some.StartsWith(libDir & "|gone.par|||Missing Link.  Replace with valid file."))
        Assert.That(Report(), Does.Contain("File has missing link: " & Path.Combine(d, "cad", "top.asm") & " ----> the missing link is " & Path.Combine(libDir, "gone.par")))
    End Sub

    <Test>
    Public Sub WorkbookColumn_ListsTheFilesToAnalyze()
        Start()
        ' HSSF writes the older .xls format, which matches the list.xls name.
        Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook()
        Dim list = book.CreateSheet("Files")
        ' The list has no header row: rows 0 to 5 hold the six paths, and all six must be
        ' processed.
        For i = 0 To 5
            MakePart(Path.Combine(d, "cad", i & ".par"), {"Document Number", "N-" & i})
            list.CreateRow(i).CreateCell(0).SetCellValue(Path.Combine(d, "cad", i & ".par"))
        Next
        Using out = File.Create(Path.Combine(d, "list.xls"))
            book.Write(out)
        End Using
        Pick("FolderBrowserDialog1", "Button4_Click", Path.Combine(d, "cad"))
        Ctl(Of RadioButton)("RBSpecifyFolderNewAtT").Checked = False
        ' This hidden option shares its container with the also hidden "Non Managed Data" option, which
        ' the run needs; it is set here without clearing that one.
        Ctl(Of RadioButton)("RBStartWithFile").AutoCheck = False
        Ctl(Of RadioButton)("RBStartWithFile").Checked = True
        Pick("OpenFileDialog1", "Button7_Click_1", Path.Combine(d, "list.xls"))
        WhileProcessesEnd(Sub() FormDriver.Handler(form, "Button2_Click"))
        Assert.That(Report(), Does.Contain("Total Files Processed: 6"))
        ' The form's own counter must agree with the six files in the list.
        Assert.That(CInt(Member(form, "intFileNameCount")), [Is].EqualTo(6))
    End Sub

    <Test>
    Public Sub DryRunXmlAndCsv_FillBrokenLinksSheetAndRows()
        Start()
        MakePart(Path.Combine(d, "asm", "top.asm"), {"Document Number", "T-1"})
        MakePart(Path.Combine(d, "parts", "bracket2.par"), {"Document Number", "B-2"})
        ' One parent (top.asm) with one broken link (bracket.par, never created) and one alternate
        ' path (bracket2.par).
        File.WriteAllText(Path.Combine(d, "links.xml"), "<ParentList><Parent><ParentFile><File>" & Path.Combine(d, "asm", "top.asm") &
            "</File></ParentFile><BrokenLinkFiles><BrokenLink><BrokenLinkFile>" & Path.Combine(d, "parts", "bracket.par") &
            "</BrokenLinkFile><AlternatePathList><File>" & Path.Combine(d, "parts", "bracket2.par") & "</File></AlternatePathList></BrokenLink></BrokenLinkFiles></Parent></ParentList>")
        ' A header row, then the two files with their order numbers, each field quoted and each
        ' line ended with LF only.
        File.WriteAllText(Path.Combine(d, "files.csv"), """Order Number"",""File""" & vbLf & """1"",""" & Path.Combine(d, "asm", "top.asm") & """" & vbLf & """2"",""" & Path.Combine(d, "parts", "bracket2.par") & """" & vbLf)
        ' PerformClick raises the radio button's Click event, which setting Checked does not.
        Ctl(Of RadioButton)("ModeTC").PerformClick()
        Ctl(Of RadioButton)("RBDryRunNewAtT").Checked = True
        Pick("OpenFileDialog2", "Button11_Click", Path.Combine(d, "links.xml"))
        Pick("OpenFileDialog3", "Button12_Click", Path.Combine(d, "files.csv"))
        Pick("FolderBrowserDialog1", "Button4_Click", Path.Combine(d, "cad"))
        ' The report folder is created only after it has been picked, but before the run that
        ' writes into it.
        Directory.CreateDirectory(Path.Combine(d, "cad"))
        FormDriver.Handler(form, "Button2_Click")
        ' Rows are numbered 1 to 3. The parent's folder and name go in columns 1 and 2, the
        ' missing file's in columns 3 and 4 and the alternate's in columns 5 and 6.
        Assert.That(Rows(Sheet("BrokenLinks")), [Is].EqualTo({
            "1|" & Path.Combine(d, "asm") & "|top.asm||||||",
            "2|Missing File||" & Path.Combine(d, "parts") & "|bracket.par||||",
            "3|Alternate File||||" & Path.Combine(d, "parts") & "|bracket2.par||"}))
        ' The alternate file's properties are read, so its Document Number B-2 shows in column 5.
        Assert.That(Rows(Sheet("Teamcenter")), Has.Some.StartsWith(Path.Combine(d, "parts") & "|bracket2.par||||B-2"))
    End Sub

    <Test>
    Public Sub BrokenLinkAnalysis_ReportsAndViewersOpenThem()
        Start()
        ' The "libDir" folder is never created, so this link is broken.
        MakePart(Path.Combine(d, "cad", "top.asm"), {"Document Number", "T-1"}, Path.Combine(d, "libDir", "gone.par"))
        Pick("FolderBrowserDialog2", "Button10_Click", Path.Combine(d, "cad"))
        Ctl(Of CheckBox)("CHKBXBrokenLink").Checked = True
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(Report(), Does.Contain("Total Files With Broken Link 1" & vbCrLf & Path.Combine(d, "cad", "top.asm")))
        ' Each viewer's control name is the handler name before its first underscore, so
        ' "Button5_Click_1" gives "Button5". Each must be enabled before it is clicked.
        For Each viewer In {"Button5_Click_1", "Button6_Click", "Button8_Click"}
            Assert.That(DirectCast(Member(form, viewer.Split("_"c)(0)), Button).Enabled, viewer)
            FormDriver.Handler(form, viewer)
        Next
        ' Gives the viewer processes time to start before their command lines are read.
        Threading.Thread.Sleep(500)
        ' Command lines are collected before any notepad is killed, so no viewer outlives the
        ' test. On a system without /proc every command line is "", and the asserts below fail.
        Dim shown = Process.GetProcesses().Select(Function(p) CommandLine(p)).Where(Function(c) c.Contains("notepad.exe")).ToList()
        For Each p In Process.GetProcesses().Where(Function(x) CommandLine(x).Contains("notepad.exe"))
            p.Kill()
        Next
        Assert.That(shown, Has.Some.Contains("BrokenLinkDetails_"))
        Assert.That(shown, Has.Some.Contains("BrokenLinkFiles_"))
        Assert.That(shown, Has.Some.Contains("AnalysisOfSolidEdgefiles.txt"))
    End Sub

    <Test>
    Public Sub OldUI_FolderWithBrokenLinkAnalysis_ThenDryRunList()
        ' Version "20" brings a different registry key and install version, and this test drives
        ' controls the others do not use.
        Start(version:="20")
        Dim cad = Path.Combine(d, "cad"), listed = Path.Combine(d, "list", "listed.par")
        MakePart(Path.Combine(cad, "top.asm"), {"Document Number", "T-1"}, Path.Combine(d, "libDir", "gone.par"))
        MakePart(listed, {"Document Number", "L-1"})
        Ctl(Of RadioButton)("RBSpecifyFolder").Checked = True
        Pick("FolderBrowserDialog2", "Button1_Click_1", cad)
        Ctl(Of CheckBox)("CHKBXBrokenLink").Checked = True
        FormDriver.Handler(form, "Button2_Click")
        ' Only top.asm lies under the cad folder; listed.par is kept elsewhere, so one file is
        ' processed.
        Assert.That(Report(), Does.Contain("Total Files Processed: 1").And.Contain("Total Files With Broken Link 1" & vbCrLf & Path.Combine(cad, "top.asm")))
        ' A list with a single source file marked ToBeProcessed.
        File.WriteAllText(Path.Combine(d, "SEECATL.xml"), "<ATLFiles><File ProcessState=""ToBeProcessed""><Source>" & listed & "</Source></File></ATLFiles>")
        Ctl(Of RadioButton)("RBListFromDryRun").Checked = True
        Pick("OpenFileDialog1", "Button9_Click", Path.Combine(d, "SEECATL.xml"))
        ' Cleared so that the second run only reads the list.
        Ctl(Of CheckBox)("CHKBXBrokenLink").Checked = False
        FormDriver.Handler(form, "Button2_Click")
        ' Exactly one row comes out, with only Document Number L-1 filled, because that is the
        ' only property listed.par has.
        Assert.That(Rows(Sheet("Unmanaged|Insight")), [Is].EqualTo({Path.Combine(d, "list") & "|listed.par||||L-1|||"}))
        ' Neither run may show a message.
        Assert.That(dialogs.Messages, [Is].Empty)
    End Sub

    <Test>
    Public Sub Settings_AreRememberedForTheNextStart()
        Start()
        Ctl(Of RadioButton)("ModeTC").PerformClick()
        Ctl(Of RadioButton)("RBDryRunNewAtT").Checked = True
        Ctl(Of TextBox)("TxtFolder1").Text = Path.Combine(d, "cad")
        Ctl(Of CheckBox)("CHKBXBrokenLink").Checked = True
        ' No report folder was chosen, so the run stops with a message. The settings are still
        ' expected to be remembered.
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(dialogs.Messages, Has.Some.StartsWith("Please specify folder to save report file"))
        ' Finish is called explicitly so that Start can make a new form; TearDown later disposes
        ' that second one.
        Finish()
        Start(keepSettings:=True)
        Assert.That(Ctl(Of RadioButton)("ModeTC").Checked)
        Assert.That(Ctl(Of RadioButton)("RBDryRunNewAtT").Checked)
        Assert.That(Ctl(Of TextBox)("TxtFolder1").Text, Does.EndWith("cad"))
        Assert.That(Ctl(Of CheckBox)("CHKBXBrokenLink").Checked)
    End Sub

    <Test>
    Public Sub EmptyFolderField_GivesMessage()
        Start()
        Pick("FolderBrowserDialog1", "Button4_Click", d)
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(dialogs.Messages, Has.Some.StartsWith("Please specify folder containing Solid Edge files to analyze."))
    End Sub

    <Test>
    Public Sub DrawingSideFile_IsReleasedAfterItIsRead()
        Start()
        Dim drawing = Path.Combine(d, "plan.dwg")
        ' Only the line holding form.strSeparator(0) carries a name, value pair, here Title and
        ' Plan.
        File.WriteAllText(drawing & ".tmp", "D-1" & vbCrLf & "A" & vbCrLf & "2024-01-01" & vbCrLf & "Title" & form.strSeparator(0) & "Plan" & vbCrLf)
        ' The read adds its values to this list, so it is reset to empty before the call.
        form.PropertyValuesInOrder = New ArrayList()
        Assert.That(form.GetNonStructuredStorageProperty(New ArrayList({"Path", "Filename", "New Path", "New Filename", "Note", "Title"}), drawing))
        ' Of the requested names only Title has a value in the side file.
        Assert.That(form.PropertyValuesInOrder, [Is].EqualTo({"Plan"}))
        ' Opening with FileShare.None throws if any handle to the file is still open, so this
        ' proves the read released it.
        Using File.Open(drawing & ".tmp", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
        ' A line without the separator stops the read; the file is released all the same.
        File.AppendAllText(drawing & ".tmp", "Title" & vbCrLf)
        ' The bare "Title" line appended above makes the second read throw.
        Assert.That(Sub() form.GetNonStructuredStorageProperty(New ArrayList(), drawing), Throws.Exception)
        Using File.Open(drawing & ".tmp", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
    End Sub

    <Test>
    Public Sub StoppedRuns_ReleaseTheReportFile()
        Start()
        Pick("FolderBrowserDialog1", "Button4_Click", Path.Combine(d, "cad"))
        Directory.CreateDirectory(Path.Combine(d, "cad"))
        Ctl(Of RadioButton)("RBSpecifyFolderNewAtT").Checked = False
        ' The same AutoCheck approach as in WorkbookColumn_ListsTheFilesToAnalyze, here with no
        ' spreadsheet chosen.
        Ctl(Of RadioButton)("RBStartWithFile").AutoCheck = False
        Ctl(Of RadioButton)("RBStartWithFile").Checked = True
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(dialogs.Messages, Has.Some.StartsWith("Please enter spreadsheet containing filenames"))
        ' FileMode.Open also requires that the stopped run created the report.
        Using File.Open(Path.Combine(d, "cad", "AnalysisOfSolidEdgefiles.txt"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
        ' A broken-link analysis that fails (its log folder is a file) also leaves the report free.
        Finish()
        Start()
        ' Written after Start, which only stores this path in the registry, so the log folder path
        ' now names a file.
        File.WriteAllText(Path.Combine(d, "logs"), "")
        MakePart(Path.Combine(d, "cad", "top.asm"), {"Document Number", "T-1"})
        Pick("FolderBrowserDialog2", "Button10_Click", Path.Combine(d, "cad"))
        Ctl(Of CheckBox)("CHKBXBrokenLink").Checked = True
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(dialogs.Messages, Has.Some.StartsWith("Error performing broken link analysis"))
        Using File.Open(Path.Combine(d, "cad", "AnalysisOfSolidEdgefiles.txt"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
    End Sub

    Private Shared Function CommandLine(p As Process) As String
        Try
            ' /proc/<pid>/cmdline separates arguments with NUL characters, which become spaces
            ' here. A process that has exited or cannot be read gives "".
            Return File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(ChrW(0), " ")
        Catch
            Return ""
        End Try
    End Function
End Class
