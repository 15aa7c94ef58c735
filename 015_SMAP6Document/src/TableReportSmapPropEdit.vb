''' <summary>
''' Shows property values as a report table and writes them back to their source. Data is created on
''' first access as a PropValDataTable, with localized column captions. Setting Datasource stores
''' the source both as the updatable source and as the base report's source, and removes the Rebind
''' handler from the previous source. It then rebinds at once and only afterwards subscribes to the
''' new source's DataChange. UpdateSource passes the current table to the source's Upload.
''' </summary>
Public Class TableReportSmapPropEdit
  Inherits TableReport
  Implements Base.I_DynamicReport

  Public Sub New()
  End Sub

  Public Overrides ReadOnly Property Data() As System.Data.DataTable
    Get
      If m_Data Is Nothing Then
        m_Data = New dsPropEditRep.PropValDataTable
        SetUpTable()
      End If
      Return DirectCast(m_Data, dsPropEditRep.PropValDataTable)
    End Get
  End Property

  Private Sub SetUpTable()
    With DirectCast(Data, dsPropEditRep.PropValDataTable)
      .id_propColumn.Caption = "ID"
      .bConstColumn.Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strConst", "#<strConst>")
      .NameColumn.Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strName", "#<strName>")
      .StrValColumn.Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strValue", "#<strValue>")
      .Smap_TypeColumn.Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strPropType", "#<strPropType>")
      .UnitClassColumn.Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strUnitClass", "#<strUnitClass>")
      .UnitColumn.Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strUnit", "#<strUnit>")
    End With
  End Sub

  Protected m_DSD As Base.I_ReportableUpdate
  Public Shadows Property Datasource() As Base.I_ReportableUpdate Implements Base.I_DynamicReport.Datasource
    Get
      Return m_DSD
    End Get
    Set(ByVal value As Base.I_ReportableUpdate)
      If m_DSD IsNot Nothing Then RemoveHandler DirectCast(m_DSD, Base.I_Reportable).DataChange, AddressOf Rebind
      m_DSD = value
      m_DS = m_DSD
      Rebind()
      AddHandler DirectCast(m_DSD, Base.I_Reportable).DataChange, AddressOf Rebind
    End Set
  End Property

  Public Sub UpdateSource() Implements Base.I_DynamicReport.UpdateSource
    m_DSD.Upload(Data)
  End Sub
End Class
