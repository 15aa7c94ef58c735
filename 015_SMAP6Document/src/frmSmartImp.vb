' Hosts a window that takes its icon and caption from the caller and keeps the caption in Title;
' FormSet.GetSet runs at construction and FormSet.SaveSet on closing.
Imports SMAP6.Base

Public Class frmSmartImp

    Public Title As String

    Public Sub New(ByVal pIcon As System.Drawing.Icon, ByVal sCaption As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormSet.GetSet(Me)
        Me.Icon = pIcon
        Me.Text = sCaption
        Title = sCaption
    End Sub

    Private Sub frmSmartImp_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        FormSet.SaveSet(Me)
    End Sub

End Class
