''' <summary>
''' The window beside the editor that shows one help picture (a picture of My.Resources, by its
''' name) under a caption. Closing it only hides it, as the editor keeps it for the next picture.
''' </summary>
Public Class HelpForm
    Inherits Form

    Private ReadOnly pbxHelp As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(250, 250)
        Controls.Add(pbxHelp)
    End Sub

    ''' <summary>Shows the picture of that name (none when My.Resources has no such picture).</summary>
    Public Sub LoadPic(ByVal picName As String, ByVal caption As String)
        Text = caption
        pbxHelp.Image = TryCast(My.Resources.ResourceManager.GetObject(picName, My.Resources.Culture), Image)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
