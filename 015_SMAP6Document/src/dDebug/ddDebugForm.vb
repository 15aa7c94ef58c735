' Fills the debug grid with one row per ClassType name, with zeros in the next two columns, after
' cutting it back to one row.
Imports SMAP6.Document
Namespace Global.dDebug
Partial Class ddDebugForm

    Public Sub New()
        MyBase.New()
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        flex.Rows.Count = 1
        Dim r As C1.Win.C1FlexGrid.Row
        Dim str() As String = System.Enum.GetNames(GetType(ClassType))

        For i As Integer = 0 To str.Length - 1
            r = flex.Rows.Add
            r(0) = str(i)
            r(1) = 0
            r(2) = 0
        Next


    End Sub

End Class
End Namespace
