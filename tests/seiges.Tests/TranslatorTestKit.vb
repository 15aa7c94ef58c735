' Helpers shared by the tests of the translator front ends (seiges, seSTEP, seINVENTOR): a message box catcher,
' a run of the program itself that a click on Exit ends, and a scratch folder.
Imports System.Diagnostics
Imports System.Reflection
Imports System.Windows.Forms

Public Module TranslatorTestKit

    ''' <summary>A new empty folder under the temp folder.</summary>
    Public Function NewFolder() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "tr_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Runs action; every message box it shows is closed and its caption and text are returned.</summary>
    Public Function CatchMessageBoxes(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name.Contains("MessageBox") Then
                                       Dim text As String = f.Text
                                       For Each fi As FieldInfo In f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
                                           If fi.FieldType Is GetType(String) Then text &= "|" & CStr(fi.GetValue(f))
                                       Next
                                       seen.Add(text)
                                       f.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>Starts the program (exe beside the tests) under mono, waits for its main window titled title, clicks
    ''' at clickAt inside it and waits for the program to end. Returns the program's exit code.</summary>
    Public Function RunAndClick(ByVal exe As String, ByVal title As String, ByVal clickAt As Drawing.Point) As Integer
        Dim dir As String = TestContext.CurrentContext.TestDirectory
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", exe) With {.WorkingDirectory = dir, .UseShellExecute = False})
        Try
            Dim win As String = Shell("timeout 60 xdotool search --sync --onlyvisible --name '^" & title & "$'").Split(ChrW(10))(0)
            Threading.Thread.Sleep(1000)
            Shell("xdotool mousemove --window " & win & " " & clickAt.X & " " & clickAt.Y & " click 1")
            Assert.IsTrue(p.WaitForExit(30000), "the program did not end")
            Return p.ExitCode
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Function

    Private Function Shell(ByVal command As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("bash", "-c """ & command & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Trim()
    End Function

    ''' <summary>Disposes the forms a test left open (without closing them: closing the main form ends the program).</summary>
    Public Sub DisposeForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub
End Module
