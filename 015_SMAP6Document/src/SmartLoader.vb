' Decides which stored entry an incoming file path maps to, asking the user when needed. GetPath
' looks up the file name through DBDoc.im_IsParentIN and returns the first column of the chosen
' row, or "#" when nothing matches or the user declines. The shared State keeps the last answer,
' so an "all" answer makes later calls skip the dialogs.
Imports SMAP6.Base

Public Class SmartLoader
    Public Shared bVisible As Boolean = True
    Public Shared State As smState = smState.Yes
    ''' <summary>
    ''' ShowDialog results are stored straight into State, so these values are read as DialogResult
    ''' numbers, where Yes is 6 and No is 7.
    ''' </summary>
    Public Enum smState
        Yes = 6
        YesAll = 1
        nNew = 7
        nNewAll = 5
    End Enum
    Public Shared WriteOnly Property ICO As Icon
        Set(ByVal value As Icon)
            m_ICO = value
        End Set
    End Property
    Private Shared m_ICO As Icon
    Public Shared WriteOnly Property Caption As String
        Set(ByVal value As String)
            m_Caption = value
        End Set
    End Property
    Private Shared m_Caption As String
    Public Shared Function GetPath(ByVal FILEPATH As String) As String
        ' Hidden mode forces YesAll, so no dialog is ever shown.
        If Not bVisible Then State = smState.YesAll
        Dim res As DataSet
        res = Base.DB.DBDoc.im_IsParentIN(GetFileName(FILEPATH))
        If res Is Nothing OrElse res.Tables(0).Rows.Count = 0 Then
            Return "#"
        ElseIf res.Tables(0).Rows.Count = 1 Then
            If State = smState.nNewAll Then Return "#"
            If State = smState.YesAll Then Return res.Tables(0).Rows(0)(0)
            Using fQ As New frmQuestion(m_ICO, m_Caption)
            fQ._SetValues(FILEPATH)
            State = fQ.ShowDialog()
            End Using
            If State = smState.Yes Or State = smState.YesAll Then Return res.Tables(0).Rows(0)(0)
            Return "#"
        Else

            If State = smState.nNewAll Then Return "#"
            Dim i As Integer
            ' Without a prompt the first matching row is taken, because i is still 0 here.
            If Not bVisible Or State = smState.YesAll Then Return res.Tables(0).Rows(i)(0)
            Using frm As New frmSmartImp(m_ICO, m_Caption)
            frm._SetValues(FILEPATH)
            For i = 0 To res.Tables(0).Rows.Count - 1
                frm.lbFiles.Items.Add(CStr(res.Tables(0).Rows(i)(0)))
            Next
            frm.lbFiles.SelectedIndex = 0
            State = frm.ShowDialog
            If State = smState.Yes Or State = smState.YesAll Then Return CStr(frm.lbFiles.SelectedItem)
            End Using
            Return "#"
        End If
    End Function

End Class
