''' <summary>The about box of a program: its name, version and licence.</summary>
Public Class frmAbout
    Inherits Form

    ''' <param name="title">The window title; "" gives "About" and the product.</param>
    ''' <param name="version">"" gives the running program's version.</param>
    Public Sub New(ByVal icon As Icon, ByVal title As String, ByVal product As String, ByVal version As String, ByVal lic As LicenseClient)
        Text = If(title = "", "About " & product, title)
        If icon IsNot Nothing Then Me.Icon = icon
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(320, 110)
        Dim strLicence As String = "No licence"
        If lic IsNot Nothing AndAlso lic.Product <> 0 Then strLicence = "Licensed product: " & lic.Product.ToString
        Dim lblInfo As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
                                       .Text = product & " " & If(version = "", Application.ProductVersion, version) & vbCrLf & strLicence}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        Controls.Add(lblInfo)
        Controls.Add(btnOK)
        AcceptButton = btnOK
    End Sub
End Class
