' Property-value report that can write edits back to its source. Data supplies a typed table with
' localized captions. Assigning Datasource stores the I_ReportableUpdate in both m_DSD and the
' base m_DS, so the base Rebind fills from it; UpdateSource uploads the table to that same source.
Imports AlleVia.Common
Imports SMAP6.Base

Public Class TableReportPropVal
    Inherits TableReport
    Implements SMAP6.Base.I_DynamicReport

#Region "Variables"
    Protected m_DSD As I_ReportableUpdate
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Data() As System.Data.DataTable
        Get
            If Me.m_Data Is Nothing Then
                m_Data = New dsPropRep.PropValDataTable
                SetUpTable()
            End If
            ' The cast returns the typed table created above.
            Return CType(m_Data, dsPropRep.PropValDataTable)
        End Get
    End Property
#End Region
#Region "Methods"
    Private Sub SetUpTable()

        Dim T As dsPropRep.PropValDataTable
        T = Me.Data
        With T
            .id_propColumn.Caption = "ID"
            .NameColumn.Caption = Singleton(Of LRS).Instance("strName", "#<strName>")
            .StrValColumn.Caption = Singleton(Of LRS).Instance("strValue", "#<strValue>")
            .Smap_typeColumn.Caption = Singleton(Of LRS).Instance("strPropType", "#<strPropType>")
            .LabelColumn.Caption = Singleton(Of LRS).Instance("strDxfLabel", "#<strDxfLabel>")
        End With
    End Sub
#End Region

#Region " IDynamic "
    Public Property Datasource() As I_ReportableUpdate Implements I_DynamicReport.Datasource
        Get
            Return Me.m_DSD
        End Get
        Set(ByVal value As I_ReportableUpdate)
            ' The previous update source is unhooked before it is replaced, so it no longer
            ' triggers Rebind.
            If m_DSD IsNot Nothing Then
                RemoveHandler m_DSD.DataChange, AddressOf Rebind
            End If
            Me.m_DSD = value
            ' Also stored as the base source, because the base Rebind calls Fill through
            ' DataSource.
            Me.m_DS = m_DSD
            Rebind()
            ' Subscribed after the initial Rebind, so later changes to the source refill the
            ' table.
            AddHandler m_DSD.DataChange, AddressOf Rebind
        End Set
    End Property

    Public Sub UpdateSource() Implements I_DynamicReport.UpdateSource

        ' The whole table, including any rows edited by the user, is handed to the source's
        ' Upload.
        Me.m_DSD.Upload(Me.Data)

    End Sub
#End Region
End Class
