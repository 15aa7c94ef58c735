' Category report whose table is a typed catalogue DataTable, with localized column captions set
' once when the table is created.
Imports System.Data
Imports AlleVia.Common

Public Class TableReportCat
    Inherits TableReport

    Public Overrides ReadOnly Property Data() As System.Data.DataTable
        Get
            If Me.m_Data Is Nothing Then
                ' m_Data is assigned before SetUpTable, because SetUpTable reads Me.Data and must
                ' get this same table back instead of creating another one.
                m_Data = New dsCatReo.CatDataTable
                SetUpTable()
            End If
            Return CType(m_Data, dsCatReo.CatDataTable)
        End Get
    End Property

    Private Sub SetUpTable()

        Dim T As dsCatReo.CatDataTable
        T = Me.Data
        With T
            .id_catColumn.Caption = "ID"
            ' Each caption is looked up in LRS, with a "#<key>" text as the fallback.
            .BranchColumn.Caption = Singleton(Of LRS).Instance("strCategory", "#<strCategory>")
            .SpecColumn.Caption = Singleton(Of LRS).Instance("strSpecification", "#<strSpecification>")
            .aGUIDColumn.Caption = "GUID"
            .normColumn.Caption = Singleton(Of LRS).Instance("strNorm", "#<strNorm>")
            .catalogColumn.Caption = Singleton(Of LRS).Instance("strCatalog", "#<strCatalog>")
        End With

    End Sub
End Class
