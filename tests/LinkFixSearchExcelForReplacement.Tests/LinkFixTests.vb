Imports System.IO
Imports Microsoft.Win32
Imports NUnit.Framework
Imports LinkFixSearchExcelForReplacement

''' <summary>
''' Runs on a single-threaded apartment thread, since the form and its common dialogs are created
''' and pumped on the test thread, and the Dialogs timer only ticks while that thread pumps
''' messages, as it does inside ShowDialog.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class LinkFixTests
    ''' <summary>
    ''' Every test calls Start first. Start sets d to a fresh temporary folder and creates form and
    ''' dialogs, and Finish disposes both without checking them.
    ''' </summary>
    Private d As String, form As Form1, dialogs As Dialogs

    ' A top assembly whose part and reference-plane links point at a renamed part.
    Private Sub MakeFiles()
        ' Only the renamed part exists on disk. Nothing is ever written under parts\old, so
        ' top.asm's links stay broken until the tool repoints them.
        MakeCad(Path.Combine(d, "parts", "new", "bracket2.par"))
        ' These are two links to the same missing part. MakeCad prefixes the plain path with
        ' igPartLink, and the reference-plane link carries a "!plane1" suffix after the file name
        ' that must survive the repointing.
        MakeCad(Path.Combine(d, "asm", "top.asm"), Path.Combine(d, "parts", "old", "bracket.par"),
                "igRefPlaneLink" & vbTab & Path.Combine(d, "parts", "old", "bracket.par") & "!plane1")
    End Sub

    Private Sub Start(version As String)
        ' Module1's shared fields outlive a test in the same process. Resetting them, with strings
        ' set to "", lets each test start as a fresh run of the program.
        ResetStatics(GetType(Form1).Assembly.GetType("LinkFixSearchExcelForReplacement.Module1"))
        d = NewFolder()
        ' These process-wide variables and the registry value are set before Form1 is created.
        ' Each Start overwrites what the previous test left.
        Environment.SetEnvironmentVariable("windir", AppDomain.CurrentDomain.BaseDirectory)
        Environment.SetEnvironmentVariable("SEINSTALL_VERSION", version & ".0.2.1")
        Environment.SetEnvironmentVariable("SEINSTALL_PATH", d)
        Environment.SetEnvironmentVariable("SEINSTALL_PARASOLID_MINOR", "1")
        Directory.CreateDirectory(Path.Combine(d, "logs"))
        Registry.CurrentUser.CreateSubKey("Software\Unigraphics Solutions\Solid Edge\Version " & version & "\Global").SetValue("LogFileDir", Path.Combine(d, "logs"))
        MakeFiles()
        ' Dialogs is created before the form, so its timer already runs when the form loads and
        ' shows any box.
        dialogs = New Dialogs()
        form = New Form1()
        ' Show returns at once, unlike ShowDialog, so the test can call the form's handlers
        ' directly afterwards.
        form.Show()
    End Sub

    <TearDown>
    Public Sub Finish()
        dialogs.Dispose()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' The answer is queued first, then the handler that opens that dialog runs. The handler must
    ''' really show it, or the answer stays queued and is given to whatever dialog of that kind
    ''' shows next.
    ''' </summary>
    Private Sub Pick(dialog As String, handler As String, file As String)
        dialogs.Expect(DirectCast(Member(form, dialog), CommonDialog), file)
        FormDriver.Handler(form, handler)
    End Sub

    ''' <summary>
    ''' Both links of top.asm should end at bracket2.par in parts\new, with the plane link keeping
    ''' "!plane1". They are listed in the order MakeFiles wrote them.
    ''' </summary>
    Private Function Expected() As String()
        Dim newPart = Path.Combine(d, "parts", "new", "bracket2.par")
        Return {newPart, newPart & "!plane1"}
    End Function

    <Test>
    Public Sub PreST_SheetAndFolder_RepointsBrokenLinks()
        Start("20")
        ' This builds one rename row: the old folder and name map to the new folder and name,
        ' under the four headers the sheet is read by.
        MakeBook(Path.Combine(d, "rename.xlsx"), "Unmanaged|Insight", New Object()() {
            New Object() {"Path", "Filename", "New Path (if necessary)", "New Filename (if necessary)"},
            New Object() {Path.Combine(d, "parts", "old"), "bracket.par", Path.Combine(d, "parts", "new"), "bracket2.par"}})
        ' The workbook (Button1) and the folder to search (Button3) are both chosen before Button2
        ' runs the fixup.
        Pick("OpenFileDialog1", "Button1_Click", Path.Combine(d, "rename.xlsx"))
        Pick("FolderBrowserDialog1", "Button3_Click", Path.Combine(d, "asm"))
        ' The fixup must give the same result while short-lived processes keep starting and ending
        ' around it.
        WhileProcessesEnd(Sub() FormDriver.Handler(form, "Button2_Click"))
        Assert.That(LinksOf(Path.Combine(d, "asm", "top.asm")), [Is].EqualTo(Expected()))
        ' A clean run shows no message box at all.
        Assert.That(dialogs.Messages, [Is].Empty)
    End Sub

    Private Sub RenameSheet(ParamArray header As Object())
        MakeBook(Path.Combine(d, "rename.xlsx"), "Unmanaged|Insight", New Object()() {header,
            New Object() {Path.Combine(d, "parts", "old"), "bracket.par", Path.Combine(d, "parts", "new"), "bracket2.par"}})
        Pick("OpenFileDialog1", "Button1_Click", Path.Combine(d, "rename.xlsx"))
    End Sub

    <Test>
    Public Sub PreST_SummaryReportFile_RepointsListedFiles()
        Start("20")
        ' Only the Path and Filename headers are given. That is enough for the old names to be
        ' found, unlike the "Name" header used further down.
        RenameSheet("Path", "Filename")
        ' The report lists the files to fix, one per line. Picking it with Button6 stands in for
        ' choosing a folder.
        File.WriteAllText(Path.Combine(d, "BrokenLinkFiles_1.txt"), Path.Combine(d, "asm", "top.asm") & vbCrLf)
        Pick("OpenFileDialog2", "Button6_Click", Path.Combine(d, "BrokenLinkFiles_1.txt"))
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(LinksOf(Path.Combine(d, "asm", "top.asm")), [Is].EqualTo(Expected()))
    End Sub

    <Test>
    Public Sub PreST_SummaryReportFileWithBlankLine_RepointsListedFiles()
        Start("20")
        RenameSheet("Path", "Filename")
        ' A leading empty line must be skipped, and the listed assembly still fixed.
        File.WriteAllText(Path.Combine(d, "BrokenLinkFiles_1.txt"), vbCrLf & Path.Combine(d, "asm", "top.asm") & vbCrLf)
        Pick("OpenFileDialog2", "Button6_Click", Path.Combine(d, "BrokenLinkFiles_1.txt"))
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(LinksOf(Path.Combine(d, "asm", "top.asm")), [Is].EqualTo(Expected()))
    End Sub

    <Test>
    Public Sub ST_BrokenLinksSheet_RepointsToAlternates()
        Start("110")
        ' The first sheet holds only a Path header. On BrokenLinks, a numbered parent row gives
        ' the assembly's folder and name, and the "Missing File" row under it gives the missing
        ' part and its alternate.
        MakeBook(Path.Combine(d, "analyze.xlsx"), "Teamcenter", New Object()() {New Object() {"Path"}}, "BrokenLinks", New Object()() {
            New Object() {"#", "PARENT FILE PATH", "PARENT FILE NAME", "MISSING FILE PATH", "MISSING FILE NAME", "ALTERNATE FILE PATH", "ALTERNATE FILE NAME"},
            New Object() {"1", Path.Combine(d, "asm"), "top.asm"},
            New Object() {"2", "Missing File", Nothing, Path.Combine(d, "parts", "old"), "bracket.par", Path.Combine(d, "parts", "new"), "bracket2.par"}})
        Pick("OpenFileDialog3", "Button7_Click", Path.Combine(d, "analyze.xlsx"))
        ' Choosing the workbook with Button7 must select the BrokenLinks sheet, even though it is
        ' the second sheet.
        Assert.That(DirectCast(Member(form, "CBXLSSheet"), ComboBox).Text, [Is].EqualTo("BrokenLinks"))
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(LinksOf(Path.Combine(d, "asm", "top.asm")), [Is].EqualTo(Expected()))
    End Sub

    <Test>
    Public Sub SheetWithoutFilenameHeader_GivesMessage()
        Start("20")
        RenameSheet("Path", "Name")
        Pick("FolderBrowserDialog1", "Button3_Click", Path.Combine(d, "asm"))
        FormDriver.Handler(form, "Button2_Click")
        ' Has.Some allows other messages besides the expected one.
        Assert.That(dialogs.Messages, Has.Some.StartsWith("Can not determine start location for old file names"))
    End Sub

    <Test>
    Public Sub ViewLog_OpensTheLogInNotepad()
        Start("20")
        RenameSheet("Path", "Filename")
        FormDriver.Handler(form, "Button5_Click")
        ' Single fails unless exactly one log file lies directly in d, the folder of the picked
        ' sheet.
        Dim log = Directory.GetFiles(d, "LinkFixupAfterRename-*.log").Single()
        ' The viewer is found by its command line, read through CommandLine below.
        Dim viewer = Process.GetProcesses().FirstOrDefault(Function(p) CommandLine(p).Contains("notepad.exe"))
        Assert.That(viewer, [Is].Not.Null)
        ' The log name has one space, between the time and date parts. The viewer's command line
        ' must hold the part after it.
        Assert.That(CommandLine(viewer), Does.Contain(Path.GetFileName(log).Split(" "c)(1)))
        viewer.Kill()
        ' The viewer is killed and Module1's shared fTextStream closed first, so the log text is
        ' written out and the file can be read.
        Member(GetType(Form1).Assembly.GetType("LinkFixSearchExcelForReplacement.Module1"), "fTextStream").Close()
        Assert.That(File.ReadAllText(log), Does.StartWith("Log created"))
    End Sub

    <Test>
    Public Sub SheetInFolderWithoutLog_GivesMessage()
        Start("20")
        MakeBook(Path.Combine(d, "rename.xlsx"), "Unmanaged|Insight", New Object()() {New Object() {"Path", "Filename"}})
        ' A folder under each log name of the next seconds leaves no room for the log file.
        For s = 0 To 10
            ' Uses the same "H_m_s M-d-yyyy" pattern as the log name and covers the next eleven
            ' seconds, so whichever second the pick lands in, the log name is already taken by a
            ' folder.
            Directory.CreateDirectory(Path.Combine(d, "LinkFixupAfterRename-" & DateTime.Now.AddSeconds(s).ToString("H_m_s M-d-yyyy") & ".log"))
        Next
        Pick("OpenFileDialog1", "Button1_Click", Path.Combine(d, "rename.xlsx"))
        ' The message names the folder where the log was meant to go, which is d here.
        Assert.That(dialogs.Messages, Has.Some.StartsWith("error creating log file " & d))
    End Sub

    ''' <summary>
    ''' /proc/&lt;pid&gt;/cmdline separates arguments with NUL characters. Turning them into spaces
    ''' gives one searchable string. Any failure to read it, such as the process having ended, gives
    ''' "".
    ''' </summary>
    Private Shared Function CommandLine(p As Process) As String
        Try
            Return File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(ChrW(0), " ")
        Catch
            Return ""
        End Try
    End Function
End Class
