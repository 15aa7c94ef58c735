''' <summary>Shows an error the program did not expect, with the program and its version, to be reported.</summary>
Public Class frmBugMan
    Inherits Form

    Public Sub New(ByVal ex As Exception, ByVal productName As String, ByVal productVersion As String)
        Text = productName & " " & productVersion
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(520, 320)
        ' ex.ToString gives the type, message and stack trace, including those of inner
        ' exceptions; ex has to be set.
        Dim txtError As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill,
                                          .Text = ex.ToString}
        Dim lblInfo As New Label With {.Dock = DockStyle.Top, .Height = 36,
                                       .Text = String.Format("An unexpected error stopped {0} {1}. Please report the text below.", productName, productVersion)}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        ' Docked controls added later are laid out first, so the button and label take the bottom
        ' and top edges and the text box fills what remains.
        Controls.Add(txtError)
        Controls.Add(lblInfo)
        Controls.Add(btnOK)
        AcceptButton = btnOK
    End Sub
End Class
