Namespace My
    Partial Friend Class MyApplication

        Public Sub New()
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.seINVENTOR.frmMain
        End Sub

    End Class
End Namespace
