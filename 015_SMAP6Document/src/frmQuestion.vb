Public Class frmQuestion
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal pIcon As System.Drawing.Icon, ByVal sCaption As String)
        Me.New()
        Icon = pIcon
        Text = sCaption
    End Sub

    ''' <summary>
    ''' The tooltip repeats the path, so text clipped by the narrow box stays readable.
    ''' </summary>
    Public Sub _SetValues(ByVal file As String)
        txtFile.Text = file
        ToolTip1.SetToolTip(txtFile, file)
    End Sub
End Class
