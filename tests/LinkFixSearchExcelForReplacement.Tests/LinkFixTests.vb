Imports System.IO
Imports Microsoft.Win32
Imports NUnit.Framework
Imports LinkFixSearchExcelForReplacement

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class LinkFixTests
    Private d As String, form As Form1, dialogs As Dialogs

    ' A top assembly whose part and reference-plane links point at a renamed part.
    Private Sub MakeFiles()
        MakeCad(Path.Combine(d, "parts", "new", "bracket2.par"))
        MakeCad(Path.Combine(d, "asm", "top.asm"), Path.Combine(d, "parts", "old", "bracket.par"),
                "igRefPlaneLink" & vbTab & Path.Combine(d, "parts", "old", "bracket.par") & "!plane1")
    End Sub

    Private Sub Start(version As String)
        d = NewFolder()
        Environment.SetEnvironmentVariable("SEINSTALL_VERSION", version & ".0.2.1")
        Environment.SetEnvironmentVariable("SEINSTALL_PATH", d)
        Environment.SetEnvironmentVariable("SEINSTALL_PARASOLID_MINOR", "1")
        Directory.CreateDirectory(Path.Combine(d, "logs"))
        Registry.CurrentUser.CreateSubKey("Software\Unigraphics Solutions\Solid Edge\Version " & version & "\Global").SetValue("LogFileDir", Path.Combine(d, "logs"))
        MakeFiles()
        dialogs = New Dialogs()
        form = New Form1()
        form.Show()
    End Sub

    <TearDown>
    Public Sub Finish()
        dialogs.Dispose()
        form.Dispose()
        SetMember(GetType(Form1).Assembly.GetType("LinkFixSearchExcelForReplacement.Module1"), "fTextStream", Nothing)
    End Sub

    Private Sub Pick(dialog As String, handler As String, file As String)
        dialogs.Expect(DirectCast(Member(form, dialog), CommonDialog), file)
        FormDriver.Handler(form, handler)
    End Sub

    Private Function Expected() As String()
        Dim newPart = Path.Combine(d, "parts", "new", "bracket2.par")
        Return {newPart, newPart & "!plane1"}
    End Function

    <Test>
    Public Sub PreST_SheetAndFolder_RepointsBrokenLinks()
        Start("20")
        MakeBook(Path.Combine(d, "rename.xlsx"), "Unmanaged|Insight", New Object()() {
            New Object() {"Path", "Filename", "New Path (if necessary)", "New Filename (if necessary)"},
            New Object() {Path.Combine(d, "parts", "old"), "bracket.par", Path.Combine(d, "parts", "new"), "bracket2.par"}})
        Pick("OpenFileDialog1", "Button1_Click", Path.Combine(d, "rename.xlsx"))
        Pick("FolderBrowserDialog1", "Button3_Click", Path.Combine(d, "asm"))
        FormDriver.Handler(form, "Button2_Click")
        Assert.That(LinksOf(Path.Combine(d, "asm", "top.asm")), [Is].EqualTo(Expected()))
        Assert.That(dialogs.Messages, [Is].Empty)
    End Sub
End Class
