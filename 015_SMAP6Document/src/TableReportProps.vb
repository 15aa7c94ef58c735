' Property list report whose table is a typed property DataTable, with localized column captions
' set once when the table is created.
Imports System.Data
Imports AlleVia.Common

Public Class TableReportProps
    Inherits TableReport

#Region "Properties"
    Public Overrides ReadOnly Property Data() As System.Data.DataTable
        Get
            If Me.m_Data Is Nothing Then
                m_Data = New dsPropRep.PropDataTable
                ' SetUpTable reads Me.Data, so m_Data has to be assigned first.
                SetUpTable()
            End If
            Return CType(m_Data, dsPropRep.PropDataTable)
        End Get
    End Property
#End Region

    Private Sub SetUpTable()

        Dim T As dsPropRep.PropDataTable
        T = Me.Data
        With T
            .id_propColumn.Caption = "ID"
            .NameColumn.Caption = Singleton(Of LRS).Instance("strName", "#<strName>")
            .Smap_typeColumn.Caption = Singleton(Of LRS).Instance("strPropType", "#<strPropType>")
            ' The selection column gets an empty caption.
            .SelectedColumn.Caption = ""
        End With
    End Sub

End Class
