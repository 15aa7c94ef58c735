''' <summary>A small window that shows that a program is being started.</summary>
Public Class FrmSplash
    Inherits Form

    Private Sub New(ByVal caption As String)
        Text = caption
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(300, 60)
        Controls.Add(New Label With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub

    ''' <summary>
    ''' Starts the program file unless a window of that caption is already open; with bWait the
    ''' splash stays until the program is ready for input.
    ''' </summary>
    Public Shared Sub Start(ByVal programFile As String, ByVal caption As String, ByVal bWait As Boolean)
        If Utils.FindWindow(caption) <> IntPtr.Zero Then Return
        Using f As New FrmSplash(caption)
            f.Show()
            f.Refresh()
            Dim p As Process = Process.Start(programFile)
            If bWait Then
                Try
                    p.WaitForInputIdle(30000)
                Catch ex As InvalidOperationException
                End Try
            End If
        End Using
    End Sub
End Class
