Imports System.IO
Imports System.Runtime.InteropServices
Imports NUnit.Framework
Imports RenameIndividualFilesInSpreadsheet
Imports SolidEdge.SolidEdgeFileProperties.Interop

''' <summary>
''' Windows Forms controls and common dialogs need a single-threaded apartment, so every test in
''' this fixture runs on an STA thread.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class RenameTests
    ''' <summary>
    ''' All three are set by Start and released by Finish. The PropVariant tests never call Start,
    ''' so form stays Nothing for them.
    ''' </summary>
    Private d As String, form As Form1, dialogs As Dialogs
    ''' <summary>
    ''' Row arrays line up with these eleven columns by position: Path, Filename, New Path, New
    ''' Filename, Notes, then the six property columns from Document Number to Supplier. A shorter
    ''' row simply ends early, as the drawing and image tests do.
    ''' </summary>
    Private Shared ReadOnly Header As Object() = {"Path", "Filename", "New Path (if necessary)", "New Filename (if necessary)", "Notes", "Document Number", "Revision", "Project Name", "Title", "Material", "Supplier"}

    ''' <summary>
    ''' This is not a SetUp method. Only tests that drive the form call it, and each must call it
    ''' first, because it creates the per-test folder d that RunRows and Log rely on.
    ''' </summary>
    Private Sub Start()
        ' Module1 is looked up by its full name in Form1's assembly and handed to ResetStatics
        ' before a new form is made.
        ResetStatics(GetType(Form1).Assembly.GetType("RenameIndividualFilesInSpreadsheet.Module1"))
        d = NewFolder()
        ' Both variables are set before Form1 is constructed, so anything the form reads from them
        ' while it is created sees these values.
        Environment.SetEnvironmentVariable("windir", AppDomain.CurrentDomain.BaseDirectory)
        Environment.SetEnvironmentVariable("SEINSTALL_VERSION", "110.0.2.1")
        dialogs = New Dialogs()
        form = New Form1()
        form.Show()
    End Sub

    <TearDown>
    Public Sub Finish()
        ' Tests that never called Start reach TearDown with form still Nothing. Returning here
        ' avoids disposing a dialogs field that was never assigned.
        If form Is Nothing Then Exit Sub
        dialogs.Dispose()
        form.Dispose()
        form = Nothing
    End Sub

    ''' <summary>Makes the sheet with the given rows under the header, picks it with Browse and runs Process.</summary>
    Private Sub RunRows(ParamArray rows As Object()())
        ' The header is prepended as the first sheet row, so data rows start at sheet row 2. For
        ' example, the second row passed in is sheet row 3, which the skipped-row test expects in
        ' the log.
        MakeBook(Path.Combine(d, "modify.xlsx"), "Unmanaged|Insight", {Header}.Concat(rows).ToArray())
        ' The workbook path is queued as the answer to OpenFileDialog1 before Browse runs.
        ' Button1_Click must come before Button3_Click, because processing works on the workbook
        ' Browse picked.
        dialogs.Expect(DirectCast(Member(form, "OpenFileDialog1"), CommonDialog), Path.Combine(d, "modify.xlsx"))
        Handler(form, "Button1_Click")
        Handler(form, "Button3_Click")
    End Sub

    Private Function Log() As String
        ' Single() fails the test if no log file or more than one matches. Each test therefore
        ' gets one processing run in its own folder.
        Return File.ReadAllText(Directory.GetFiles(d, "FileRename-*.log").Single())
    End Function

    ''' <summary>
    ''' The property sets are opened and closed on every call, so each assertion reads the file as
    ''' saved. The file is not held open between calls.
    ''' </summary>
    Private Shared Function Prop(file As String, setName As String, name As String) As Object
        Dim sets As New PropertySetsClass()
        sets.Open(file, True)
        Dim value = DirectCast(sets(setName), Properties)(name).Value
        sets.Close()
        Return value
    End Function

    <Test>
    Public Sub Process_CopiesCadFilesToNewNamesWithProperties()
        Start()
        MakeCad(Path.Combine(d, "old", "bracket.par"))
        MakeCad(Path.Combine(d, "old", "top.asm"))
        File.WriteAllText(Path.Combine(d, "old", "top.cfg"), "configurations")
        Dim newDir = Path.Combine(d, "new", "released")
        ' The .asm row is expected to take its .cfg side file along under the new base name, so
        ' top.cfg becomes T-200.cfg with its content unchanged.
        RunRows({Path.Combine(d, "old"), "bracket.par", newDir, "B-100.par", Nothing, "B-100", "A", "Rover", "Bracket", "Steel", "Acme"},
                {Path.Combine(d, "old"), "top.asm", newDir, "T-200.asm", Nothing, "T-200", "B", "Rover", "Top", Nothing, "Acme"})
        Dim part = Path.Combine(newDir, "B-100.par")
        Assert.That(Prop(part, "ProjectInformation", "Document Number"), [Is].EqualTo("B-100"))
        Assert.That(Prop(part, "ProjectInformation", "Revision Number"), [Is].EqualTo("A"))
        Assert.That(Prop(part, "SummaryInformation", "Title"), [Is].EqualTo("Bracket"))
        Assert.That(Prop(part, "MechanicalModeling", "Material"), [Is].EqualTo("Steel"))
        Assert.That(Prop(part, "Custom", "Supplier"), [Is].EqualTo("Acme"))
        Assert.That(Prop(Path.Combine(newDir, "T-200.asm"), "ProjectInformation", "Document Number"), [Is].EqualTo("T-200"))
        Assert.That(File.ReadAllText(Path.Combine(newDir, "T-200.cfg")), [Is].EqualTo("configurations"))
        ' The source still exists after processing, which shows the file was copied rather than
        ' moved.
        Assert.That(File.Exists(Path.Combine(d, "old", "bracket.par")))
        Assert.That(Log(), Does.Contain("Copied 2 out of 2 total files"))
    End Sub

    <Test>
    Public Sub Process_WithoutNewName_WritesPropertiesInPlace()
        Start()
        MakeCad(Path.Combine(d, "old", "bracket.par"))
        ' With New Path and New Filename empty, the properties are written into the original file.
        RunRows({Path.Combine(d, "old"), "bracket.par", Nothing, Nothing, Nothing, "B-100", "C"})
        Assert.That(Prop(Path.Combine(d, "old", "bracket.par"), "ProjectInformation", "Revision Number"), [Is].EqualTo("C"))
    End Sub

    <Test>
    Public Sub Process_RowThatCannotBeRead_IsSkipped()
        Start()
        MakeCad(Path.Combine(d, "old", "bracket.par"))
        ' The second row names a file that was never created. Its failure is logged while the
        ' first row is still processed.
        RunRows({Path.Combine(d, "old"), "bracket.par", Path.Combine(d, "new"), "B-100.par", Nothing, "B-100"},
                {Path.Combine(d, "old"), "a.x", Path.Combine(d, "new"), "A-1.x"})
        Assert.That(Prop(Path.Combine(d, "new", "B-100.par"), "ProjectInformation", "Document Number"), [Is].EqualTo("B-100"))
        Assert.That(Log(), Does.Contain("Error reading row in spreadsheet - row# 3"))
    End Sub

    <Test>
    Public Sub Process_OfficeFile_GetsCoreAndCustomProperties()
        Start()
        ' NPOI builds a minimal workbook with one sheet to serve as an Office source file.
        Dim book As New NPOI.XSSF.UserModel.XSSFWorkbook()
        book.CreateSheet("Data")
        Directory.CreateDirectory(Path.Combine(d, "old"))
        Using out = File.Create(Path.Combine(d, "old", "report.xlsx"))
            book.Write(out)
        End Using
        ' Title is expected in the core properties. Supplier, Document Number and Revision Number
        ' are expected as custom properties.
        RunRows({Path.Combine(d, "old"), "report.xlsx", Path.Combine(d, "new"), "R-1.xlsx", Nothing, "R-1", "B", Nothing, "Report", Nothing, "Acme"})
        Using input = File.OpenRead(Path.Combine(d, "new", "R-1.xlsx"))
            Dim props = New NPOI.XSSF.UserModel.XSSFWorkbook(input).GetProperties()
            Assert.That(props.CoreProperties.Title, [Is].EqualTo("Report"))
            Assert.That(props.CustomProperties.GetProperty("Supplier").Item, [Is].EqualTo("Acme"))
            Assert.That(props.CustomProperties.GetProperty("Revision Number").Item, [Is].EqualTo("B"))
            Assert.That(props.CustomProperties.GetProperty("Document Number").Item, [Is].EqualTo("R-1"))
        End Using
    End Sub

    <Test>
    Public Sub Process_Drawing_WritesSideFileNextToTheCopy()
        Start()
        Directory.CreateDirectory(Path.Combine(d, "old"))
        File.WriteAllText(Path.Combine(d, "old", "plan.dwg"), "drawing")
        RunRows({Path.Combine(d, "old"), "plan.dwg", Path.Combine(d, "new"), "P-1.dwg", Nothing, "P-1", "A", "Rover", "Plan"})
        ' The separator is read from the form itself, so the expected lines follow whatever value
        ' Form1 uses.
        Dim sep = CStr(Member(form, "strSeparator"))
        ' The side file holds the document number, the revision and an empty line. After that come
        ' name-separator-value lines only for filled columns, so Material and Supplier are absent
        ' here.
        Assert.That(File.ReadAllLines(Path.Combine(d, "new", "P-1.dwg.tmp")),
                    [Is].EqualTo({"P-1", "A", "", "Project Name" & sep & "Rover", "Title" & sep & "Plan"}))
        ' The .tmp file is written next to the copy only, never beside the source.
        Assert.That(File.Exists(Path.Combine(d, "old", "plan.dwg.tmp")), [Is].False)
    End Sub

    <Test>
    Public Sub Process_ImageFile_GetsANoteInTheWorkbook()
        Start()
        Directory.CreateDirectory(Path.Combine(d, "old"))
        File.WriteAllText(Path.Combine(d, "old", "photo.jpg"), "image")
        RunRows({Path.Combine(d, "old"), "photo.jpg", Path.Combine(d, "new"), "P-2.jpg"})
        ' CellText is given row 2 and column 5, which is the Notes cell of the first data row,
        ' counting the Path column as 1.
        Assert.That(CellText(Path.Combine(d, "modify.xlsx"), "Unmanaged|Insight", 2, 5), Does.Contain("File does not appear to be a file with editable properties."))
    End Sub

    <Test>
    Public Sub Process_MissingSourceFile_IsLogged()
        Start()
        RunRows({Path.Combine(d, "old"), "gone.par", Path.Combine(d, "new"), "G-1.par"})
        ' The same message must appear in both the log file and the form's RichTextBox1.
        Dim message = "Could not find the OLD file " & Path.Combine(d, "old", "gone.par")
        Assert.That(Log(), Does.Contain(message))
        Assert.That(DirectCast(Member(form, "RichTextBox1"), RichTextBox).Text, Does.Contain(message))
    End Sub

    <Test>
    Public Sub Process_LogThatCannotBeCreated_StopsWithAMessage()
        Start()
        ' The sheet has only the header, so the run has no rows and only log creation matters.
        MakeBook(Path.Combine(d, "modify.xlsx"), "Unmanaged|Insight", {Header})
        dialogs.Expect(DirectCast(Member(form, "OpenFileDialog1"), CommonDialog), Path.Combine(d, "modify.xlsx"))
        Handler(form, "Button1_Click")
        ' The log name is built from Module1's strdate after Browse has run, giving the exact name
        ' processing will try to create.
        Dim logName = Path.Combine(d, "FileRename-" & CStr(Member(GetType(Form1).Assembly.GetType("RenameIndividualFilesInSpreadsheet.Module1"), "strdate")) & ".log")
        ' A directory with the log file's name makes creating the file fail, which triggers the
        ' message being tested.
        Directory.CreateDirectory(logName)
        Handler(form, "Button3_Click")
        Assert.That(dialogs.Messages, Has.Some.Contains("error creating log file " & logName))
    End Sub

    <Test>
    Public Sub ViewLogfile_OpensTheLogInNotepad()
        Start()
        ' A run with no rows still creates a log, which Button4_Click then opens.
        RunRows()
        Handler(form, "Button4_Click")
        Dim log = Directory.GetFiles(d, "FileRename-*.log").Single()
        ' Processes are matched through their /proc command lines, so this check only works where
        ' /proc exists. Unreadable processes give "" and never match.
        Dim viewer = Diagnostics.Process.GetProcesses().FirstOrDefault(Function(p) CommandLine(p).Contains("notepad.exe"))
        Assert.That(viewer, [Is].Not.Null)
        Assert.That(CommandLine(viewer), Does.Contain(log))
        ' The viewer is killed so it does not outlive the test.
        viewer.Kill()
    End Sub

    ' Cancel ends the whole process, so it runs in a child test runner that must stop before its summary.
    <Test>
    Public Sub Cancel_EndsTheProgram()
        ' The child runner sets CANCEL_CHILD, so inside it this branch clicks Cancel and never
        ' reaches the parent's code below.
        If Environment.GetEnvironmentVariable("CANCEL_CHILD") = "1" Then
            Start()
            Handler(form, "Button2_Click")
            Exit Sub
        End If
        ' The same test assembly is rerun in-process and filtered to this one test, so Cancel ends
        ' the child runner and not this one.
        Dim info As New ProcessStartInfo("mono", """" & Environment.GetCommandLineArgs()(0) & """ RenameIndividualFilesInSpreadshe.Tests.dll --inprocess --noresult --where ""test=~Cancel_EndsTheProgram""") With
            {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("CANCEL_CHILD") = "1"
        Using child = Diagnostics.Process.Start(info)
            ' Standard output is read to the end before WaitForExit, so a full output pipe cannot
            ' block the child.
            Dim output = child.StandardOutput.ReadToEnd()
            child.WaitForExit()
            Assert.That(child.ExitCode, [Is].EqualTo(0))
            Assert.That(output, Does.Contain("Cancel_EndsTheProgram").Or.Contain("Test Files"))
            ' A missing "Test Count" summary shows the child ended partway through its run, as
            ' Cancel is expected to do.
            Assert.That(output, Does.Not.Contain("Test Count"))
        End Using
    End Sub

    <Test>
    Public Sub PropVariant_OleDate_IsReadAsThatDate()
        Dim t = GetType(Form1).Assembly.GetType("RenameIndividualFilesInSpreadsheet.PropVariant")
        ' The struct is held as a boxed ValueType so that FieldInfo.SetValue changes this one box
        ' rather than a temporary copy.
        Dim value As ValueType = DirectCast(Activator.CreateInstance(t), ValueType)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        t.GetField("variantType", flags).SetValue(value, Runtime.InteropServices.VarEnum.VT_DATE)
        t.GetField("doubleValue", flags).SetValue(value, 45000.5)
        Assert.That(t.GetMethod("ToObject", flags).Invoke(value, {True}), [Is].EqualTo(DateTime.FromOADate(45000.5)))
    End Sub

    <Test>
    Public Sub PropVariant_LongValue_IsStoredWhole()
        Dim t = GetType(Form1).Assembly.GetType("RenameIndividualFilesInSpreadsheet.PropVariant")
        Dim value As ValueType = DirectCast(Activator.CreateInstance(t), ValueType)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' 5000000000 is larger than the Int32 range, so getting it back unchanged shows the value
        ' was kept as a 64-bit integer.
        t.GetMethod("FromObject", flags).Invoke(value, {5000000000L, True})
        Assert.That(t.GetMethod("ToObject", flags).Invoke(value, {True}), [Is].EqualTo(5000000000L))
    End Sub

    <Test>
    Public Sub PropVariant_Blob_IsReadFromItsData()
        Dim t = GetType(Form1).Assembly.GetType("RenameIndividualFilesInSpreadsheet.PropVariant")
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim data As Byte() = {1, 2, 3}
        ' The 24-byte block follows the PROPVARIANT layout: the type at offset 0, the blob size at
        ' 8 and the data pointer right after the size. On 64-bit that pointer sits at offset 16.
        Dim native = Marshal.AllocHGlobal(24), blob = Marshal.AllocHGlobal(data.Length)
        Try
            Marshal.Copy(data, 0, blob, data.Length)
            ' The block is zeroed first so the reserved fields and padding are 0 before the struct
            ' is read from it.
            Marshal.Copy(New Byte(23) {}, 0, native, 24)
            Marshal.WriteInt16(native, 0, CShort(VarEnum.VT_BLOB))
            Marshal.WriteInt32(native, 8, data.Length)
            Marshal.WriteIntPtr(native, 8 + IntPtr.Size, blob)
            Dim value = Marshal.PtrToStructure(native, t)
            Assert.That(t.GetMethod("ToObject", flags).Invoke(value, {True}), [Is].EqualTo(data))
        Finally
            Marshal.FreeHGlobal(blob)
            Marshal.FreeHGlobal(native)
        End Try
    End Sub

    Private Shared Function CommandLine(p As Diagnostics.Process) As String
        Try
            ' /proc/<id>/cmdline separates arguments with NUL characters. They are turned into
            ' spaces so Contains can match across them.
            Return File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(ChrW(0), " ")
        Catch
            ' A process that has exited or cannot be read yields "", so the caller's search just
            ' skips it.
            Return ""
        End Try
    End Function
End Class
