Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports NUnit.Framework

''' <summary>
''' Each test runs the program as its command line does (Module1.Main ends the process with End),
''' against the CAD application stand-in, with the install stand-in's settings and a temp folder of
''' its own, and reads the files the run wrote.
''' </summary>
<TestFixture>
Public Class TranslationTests
    ''' <summary>
    ''' A new folder under the system temp path for each test, removed in TearDown.
    ''' </summary>
    Private dir As String
    Private version As String

    ''' <summary>
    ''' Sizes are in metres: Sheet1 is 0.2794 x 0.2159, that is 11 x 8.5 inches, and Sheet2 is
    ''' 0.4318 x 0.2794, that is 17 x 11. The two Working sheets are what DXF and PDF output count;
    ''' Background1 is never exported.
    ''' </summary>
    Private Const Draft As String = "[Sheet1]" & vbLf & "Section=Working" & vbLf & "Width=0.2794" & vbLf & "Height=0.2159" & vbLf &
        "Bracket, front view" & vbLf & "[Sheet2]" & vbLf & "Section=Working" & vbLf & "Width=0.4318" & vbLf & "Height=0.2794" & vbLf &
        "Bracket, section A-A" & vbLf & "[Background1]" & vbLf & "Section=Background" & vbLf & "Width=0.2794" & vbLf & "Height=0.2159" & vbLf & "Title block" & vbLf

    <SetUp>
    Public Sub SetUp()
        ' The "N" format gives 32 hex digits with no hyphens, so each test gets a folder of its
        ' own.
        dir = Path.Combine(Path.GetTempPath(), "sets-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "install"))
        Directory.CreateDirectory(Path.Combine(dir, "temp"))
        version = "19.0.2.57"
    End Sub

    <TearDown>
    Public Sub TearDown()
        Directory.Delete(dir, True)
    End Sub

    Private Function Input(name As String, text As String) As String
        File.WriteAllText(Path.Combine(dir, name), text)
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>Runs the program in the test folder and returns what it printed.</summary>
    Private Function Run(ParamArray args As String()) As String
        Dim exe = Path.Combine(TestContext.CurrentContext.TestDirectory, "SolidEdgeTranslationServices.exe")
        ' Each argument is wrapped in double quotes so paths with spaces arrive as single
        ' arguments.
        Dim start As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = dir}
        start.EnvironmentVariables("SEINSTALL_PATH") = Path.Combine(dir, "install")
        start.EnvironmentVariables("SEINSTALL_VERSION") = version
        start.EnvironmentVariables("SEINSTALL_PARASOLID_MINOR") = "1"
        ' TMPDIR sends the program's temp files, the log among them, to the test's own temp
        ' folder, which Log reads.
        start.EnvironmentVariables("TMPDIR") = Path.Combine(dir, "temp")
        ' MONO_IOMAP=all makes Mono accept backslashes and match file names without regard to
        ' case.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Process.Start(start)
            ' Output is read to the end before the wait, so a full output pipe cannot block the
            ' child while the test waits.
            Dim output = p.StandardOutput.ReadToEnd()
            ' The test fails if the program has not exited within 60 seconds.
            Assert.That(p.WaitForExit(60000), [Is].True)
            Return output
        End Using
    End Function

    Private Function Log() As String
        Return File.ReadAllText(Path.Combine(dir, "temp", "TranslationServicesForSolidEdge.log"))
    End Function

    <Test>
    Public Sub PartToStepWritesTheModelAndTheLog()
        Dim part = Input("bracket.par", "base plate 100 x 60 x 8" & vbLf)
        ' The STEP output is expected to carry a header line naming the source and its kind,
        ' followed by the input's text.
        Run("-i=" & part, "-o=" & Path.Combine(dir, "bracket.stp"), "-t=stp")
        Assert.That(File.ReadAllLines(Path.Combine(dir, "bracket.stp")), [Is].EqualTo({"STP translation of bracket.par (part)", "base plate 100 x 60 x 8"}))
        Assert.That(Log(), Does.Contain("Argument to SE Save As API: " & Path.Combine(dir, "bracket.stp")))
        ' The INI key the program reads is added with its default, once.
        Assert.That(File.ReadAllText(Path.Combine(dir, "install", "Define_SolidEdge_Properties_ForWorkflow_ToSync.ini")), Does.Contain("Export 3D PDF from part  or Assembly=0"))
    End Sub

    <Test>
    Public Sub AssemblyToParasolid()
        Dim asm = Input("frame.asm", "frame" & vbLf & "2 x bracket.par" & vbLf)
        ' The type is given in upper case while the file extension is lower case.
        Run("-i=" & asm, "-o=" & Path.Combine(dir, "frame.x_t"), "-t=X_T")
        Assert.That(File.ReadAllLines(Path.Combine(dir, "frame.x_t")), [Is].EqualTo({"X_T translation of frame.asm (assembly)", "frame", "2 x bracket.par"}))
    End Sub

    <Test>
    Public Sub WithoutOutputNameTheInputNameWithTheNewExtensionIsUsed()
        Dim part = Input("bracket.par", "base plate" & vbLf)
        ' With no -o, the output takes the input's folder and name with the new extension.
        Run("-i=" & part, "-t=stp")
        Assert.That(File.Exists(Path.Combine(dir, "bracket.stp")), [Is].True)
    End Sub

    <Test>
    Public Sub DraftToDxfGivesOneFilePerWorkingSheet()
        Dim dft = Input("plan.dft", Draft)
        ' Output names get the sheet name appended, for example plan_Sheet1.dxf, and only the
        ' Working sheets are written.
        Run("-i=" & dft, "-o=" & Path.Combine(dir, "plan.dxf"), "-t=dxf", "-m=TRUE")
        ' The names are sorted so the comparison does not depend on the order the directory
        ' listing returns.
        Assert.That(Directory.GetFiles(dir, "*.dxf").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f), [Is].EqualTo({"plan_Sheet1.dxf", "plan_Sheet2.dxf"}))
        Dim sheet2 = File.ReadAllText(Path.Combine(dir, "plan_Sheet2.dxf"))
        Assert.That(sheet2, Does.Contain("Bracket, section A-A"))
        Assert.That(sheet2, Does.Not.Contain("front view"))
    End Sub

    <Test>
    Public Sub DraftToPdfHasAPagePerWorkingSheet()
        Dim dft = Input("plan.dft", Draft)
        Run("-i=" & dft, "-o=" & Path.Combine(dir, "plan.pdf"), "-t=pdf")
        Dim pdf = File.ReadAllText(Path.Combine(dir, "plan.pdf"))
        Assert.That(pdf, Does.StartWith("%PDF-"))
        ' Two pages, one for each Working sheet.
        Assert.That(pdf, Does.Contain("/Count 2"))
        ' At 72 points per inch, 1224 x 792 is 17 x 11 inches, which is Sheet2's size.
        Assert.That(pdf, Does.Contain("/MediaBox [0 0 1224 792]"))
    End Sub

    ''' <summary>
    ''' Both versions are below 19.0.2, the first one allowed to export PDF.
    ''' </summary>
    <TestCase("18.0.5.0")>
    <TestCase("19.0.1.0")>
    Public Sub PdfIsRefusedBeforeV19SP2(installed As String)
        version = installed
        Dim dft = Input("plan.dft", Draft)
        Dim output = Run("-i=" & dft, "-o=" & Path.Combine(dir, "plan.pdf"), "-t=pdf")
        Assert.That(output, Does.Contain("SE version must be V19 SP2 or later"))
        Assert.That(File.Exists(Path.Combine(dir, "plan.pdf")), [Is].False)
    End Sub

    <Test>
    Public Sub BitmapTakesSizeResolutionAndColourDepth()
        Dim part = Input("bracket.par", "base plate" & vbLf)
        ' Width and height are multiplied by the resolution: 4 x 50 = 200 and 3 x 50 = 150. -c
        ' sets 32 bits per pixel.
        Run("-i=" & part, "-o=" & Path.Combine(dir, "bracket.bmp"), "-t=bmp", "-w=4", "-h=3", "-r=50", "-c=32")
        Using image = New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(dir, "bracket.bmp"))))
            Assert.That(image.Size, [Is].EqualTo(New Size(200, 150)))
            Assert.That(Image.GetPixelFormatSize(image.PixelFormat), [Is].EqualTo(32))
        End Using
    End Sub

    <Test>
    Public Sub JpegOfADraftTakesTheSheetSizeResolutionAndQuality()
        Dim dft = Input("plan.dft", Draft)
        Run("-i=" & dft, "-o=" & Path.Combine(dir, "plan.jpg"), "-t=jpg", "-w=2", "-h=1", "-r=100", "-q=LOW")
        Using image = New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(dir, "plan.jpg"))))
            ' The active sheet's 11 x 8.5 inches replace -w and -h.
            Assert.That(image.Size, [Is].EqualTo(New Size(1100, 850)))
        End Using
        ' The logged values are the file, width, height, resolution and quality, with LOW turned
        ' into seImageQualityLow.
        Assert.That(Log(), Does.Contain("plan.jpg,11,8.5,100,seImageQualityLow"))
    End Sub

    <Test>
    Public Sub EmfOfADraftIsAMetafileOfTheActiveSheet()
        Dim dft = Input("plan.dft", Draft)
        Run("-i=" & dft, "-o=" & Path.Combine(dir, "plan.emf"), "-t=emf")
        Dim emf = File.ReadAllBytes(Path.Combine(dir, "plan.emf"))
        ' Header: type, bounds (11 x 8.5 inches at 96 dpi), signature, size.
        Assert.That({0, 16, 20, 40, 48}.Select(Function(i) BitConverter.ToInt32(emf, i)), [Is].EqualTo({1, 1055, 815, &H464D4520, emf.Length}))
        ' EMR_EOF is a 20-byte record of type 14, so its type begins 20 bytes before the end.
        Assert.That(BitConverter.ToInt32(emf, emf.Length - 20), [Is].EqualTo(14), "EMR_EOF last")
        ' EMF text records are UTF-16, so the bytes are decoded as Unicode. Only Sheet1's text may
        ' appear.
        Assert.That(System.Text.Encoding.Unicode.GetString(emf), Does.Contain("Bracket, front view").And.Not.Contain("section A-A"))
        Using emfImage = Image.FromStream(New MemoryStream(emf))
            Assert.That(emfImage.RawFormat, [Is].EqualTo(Imaging.ImageFormat.Emf))
        End Using
    End Sub

    <Test>
    Public Sub NonNumericImageSizeIsNamedInTheError()
        Dim part = Input("bracket.par", "base plate" & vbLf)
        Dim output = Run("-i=" & part, "-o=" & Path.Combine(dir, "bracket.bmp"), "-t=bmp", "-w=wide", "-h=tall", "-r=high", "-c=deep")
        ' Each of the four bad values must be named in its own message.
        Assert.That(output, Does.Contain("Error input width MUST be numeric : wide").And.Contain("Error input height MUST be numeric : tall").And.Contain("Error input resolution MUST be numeric : high").And.Contain("Error input color depth MUST be numeric : deep"))
    End Sub

    <Test>
    Public Sub TypeNotAllowedForTheInputIsRefused()
        Dim part = Input("bracket.par", "base plate" & vbLf)
        ' DXF is only offered for drafts, so a part is refused and no file is written.
        Dim output = Run("-i=" & part, "-o=" & Path.Combine(dir, "bracket.dxf"), "-t=dxf")
        Assert.That(output, Does.Contain("Error : Please input valid translate to format based on input file type"))
        Assert.That(File.Exists(Path.Combine(dir, "bracket.dxf")), [Is].False)
    End Sub

    <Test>
    Public Sub NoArgumentsIsAnError()
        ' With no arguments, the error has to show up both on standard output and in the log.
        Assert.That(Run(), Does.Contain("Error getting command line arguments"))
        Assert.That(Log(), Does.Contain("Error getting command line arguments"))
    End Sub
End Class
