' Keeps a table of properties with their display order and visibility, saved as XML in the temp
' directory and kept in step with the database property cache. Load reads the file; if that fails,
' it rebuilds the rows from the cache and the quick-search settings. SynchronizeDB then matches
' rows to cache entries by GUID, refreshes their IDs and names, drops rows with no match and
' applies the settings. UseSetting chooses which quick-search collection and lock flag control
' visibility. Each AcceptChanges raises DataChange for report consumers, and properties added to
' the database later are appended through a shared event.
Imports SMB = SMAP6.Base

Public Class PropertyStorage
  Inherits PropertyStorageSet
  Implements SMB.I_Reportable


  Public Class PropertyOrderEventArgs
    Inherits EventArgs
    Protected propID As Integer
    Public Sub New(ByVal propID As Integer)
      Me.propID = propID
    End Sub

    Public ReadOnly Property ID As Integer
      Get
        Return propID
      End Get
    End Property
  End Class

  Event PropertyOrderChanged(sender As Object, e As PropertyOrderEventArgs)

  Protected orderView As DataView

  Public Const SOURCE_RESULT = "Result.str"
  Public Const SOURCE_PROPERTIES = "Properties.str"

  Private Shared propComparer As New PropByTypeNameComparer

  ''' <summary>
  ''' The default view shows only types 300 and above, sorted by type and then name. orderView keeps
  ''' every row sorted by Order for GetPropList.
  ''' </summary>
  Public Sub New()
    Prop.DefaultView.Sort = String.Format("{0},{1}", _
                                          Prop.SMAPTypeColumn.ColumnName, _
                                          Prop.DisplayNameColumn.ColumnName)
    Prop.DefaultView.RowFilter = String.Format("{0}>={1}", Prop.SMAPTypeColumn.ColumnName, 300)
    orderView = New DataView(Prop)
    orderView.Sort = Prop.OrderColumn.ColumnName
    AddHandler SMB.DB.DBProp.PropertyAdded, AddressOf DBProp_PropertyAdded
  End Sub

  Public Function GetPropList() As SMB.PropertyIDList
    Dim pil = New SMB.PropertyIDList
    ' IDs come out in Order column order because the loop walks orderView; hidden rows are left
    ' out.
    For Each rowView As DataRowView In orderView
      Dim row = DirectCast(rowView.Row, PropRow)
      If row.Visible Then pil.Add(row.id_prop)
    Next
    Return pil
  End Function

  Public Sub ChangeOrder(whatPropID As Integer, wherePropID As Integer)
    Dim whatRow As PropRow
    Dim whereRow As PropRow
    For Each row In Prop
      If row.id_prop = whatPropID Then whatRow = row
      If row.id_prop = wherePropID Then whereRow = row
    Next
    ' If either ID is unknown, the order stays unchanged and no event is raised.
    If whatRow Is Nothing Or whereRow Is Nothing Then Return
    Dim whatOrder As Integer = whatRow.Order
    Dim whereOrder As Integer = whereRow.Order

    ' dir is 1 when moving to a higher order and -1 when moving to a lower one. It is 0 when both
    ' rows share an order; then no row passes the test below, so nothing shifts.
    Dim dir = whereOrder.CompareTo(whatOrder)
    ' Rows past whatOrder, up to and including whereOrder, step back one place to fill the gap.
    ' Example: moving Order 2 to 5 gives dir 1, rows at 3, 4 and 5 become 2, 3 and 4, and the
    ' moved row takes 5.
    For Each row In Prop
      If row.Order.CompareTo(whatOrder) = dir And _
         Not row.Order.CompareTo(whereOrder) = dir Then
        With row
          .Order -= dir
        End With
      End If
    Next
    whatRow.Order = whereOrder
    RaiseEvent PropertyOrderChanged(Me, New PropertyOrderEventArgs(whatPropID))
  End Sub

  ''' <summary>
  ''' Write failures are never thrown; when a list is given, they are added to it as 'path':
  ''' message.
  ''' </summary>
  Public Sub Store(Optional ByVal ErrFileList As System.Collections.Specialized.StringCollection = Nothing)
    Try
      SMB.FileServer.WriteXML(Me, srcPath, XmlWriteMode.IgnoreSchema)
    Catch ex As Exception
      If ErrFileList IsNot Nothing Then
        ErrFileList.Add(String.Format("'{0}': {1}", srcPath, ex.Message))
      End If
    End Try
  End Sub

  Public Sub Load(Optional ByVal ErrFileList As System.Collections.Specialized.StringCollection = Nothing)
    ' Clearing first makes the file replace the current rows; ReadXml would otherwise add to them.
    Clear()
    Try
      SMB.FileServer.ReadXML(Me, srcPath, XmlReadMode.IgnoreSchema)
    Catch ex As Exception
      ' A missing file is not reported. A file that exists but fails to read has its partial rows
      ' cleared and is reported. In both cases the rows are rebuilt from the cache and settings.
      If SMB.FileServer.FileExists(srcPath) Then
        Clear()
        If ErrFileList IsNot Nothing Then
          ErrFileList.Add(String.Format("'{0}': {1}", srcPath, ex.Message))
        End If
      End If
      LoadFromDB()
      LoadSettings()
    End Try
    ' Runs on both paths, so rows read from the file also get current IDs and names and the
    ' settings are applied.
    SynchronizeDB(True)
  End Sub
  Protected Sub LoadSettings()
    ' Settings properties are added as visible whatever their type; AddPropRow swallows table-add
    ' errors.
    If qsc Is Nothing Then Return
    For Each qsp As SMB.QSearchProp In qsc
      AddPropRow(DBCache.Properties(qsp.ID), True)
    Next
  End Sub

  Protected Sub SynchronizeSettings()
    Dim QSP As SMB.QSearchProp
    If qsc Is Nothing Then Exit Sub
    ' Visibility is forced only when the user may not change it: types below 300 and quick-search
    ' properties are shown, all others are hidden.
    If Not useQSC Then Exit Sub
    For Each row In Prop
      QSP = qsc.GetByID(row.id_prop)
      row.Visible = (row.SMAPType < 300) Or (Not QSP Is Nothing)
    Next
    LoadSettings()
  End Sub

  Protected Sub LoadFromDB()
    For Each p As PropDef In DBCache.Properties.Values
      If p.SmapType < 300 Then
        AddPropRow(p)
      End If
    Next
  End Sub

  Public Sub SynchronizeDB()
    SynchronizeDB(False)
  End Sub

  Protected Sub SynchronizeDB(ByVal withSettings As Boolean)
    ' Negating the IDs marks every row as unmatched. Rows matched by GUID below get a positive ID
    ' back, and rows still at zero or below are removed afterwards.
    For Each row In Prop
      row.id_prop = -row.id_prop
    Next
    Dim pl As New ArrayList(DBCache.Properties.Values())
    Try
      ' If the sort fails, the error is ignored and the list is used in whatever order it holds.
      pl.Sort(propComparer)
    Catch ex As Exception
    End Try
    For Each p As PropDef In pl
      Dim pRow = Prop.FindByGUID(p.GUIDProp)
      If pRow Is Nothing Then
        AddPropRow(p)
      Else
        pRow.id_prop = p.ID
        pRow.DisplayName = p.AliasName
      End If
    Next
    ' Iterates backwards so that removing a row does not shift rows not yet visited.
    For i = Prop.Count - 1 To 0 Step -1
      With Prop(i)
        If .id_prop <= 0 Then
          Prop.RemovePropRow(Prop(i))
        End If
      End With
    Next
    If withSettings Then SynchronizeSettings()
    Me.AcceptChanges()
  End Sub

  Protected Sub AddPropRow(ByVal p As PropDef)
    If p Is Nothing Then Exit Sub
    ' Without an explicit flag, types below 300 start visible.
    AddPropRow(p, p.SmapType < 300)
  End Sub

  Protected Sub AddPropRow(ByVal p As PropDef, ByVal visible As Boolean)
    If p Is Nothing Then Exit Sub
    Try
      Prop.AddPropRow(p.ID, p.SmapType, p.GUIDProp, visible, p.AliasName)
    Catch ex As Exception
    End Try
  End Sub

  Protected srcName As String = "Result.str"
  ''' <summary>
  ''' SourceFileName rebuilds this path under the temp directory and turns Nothing into an empty
  ''' name.
  ''' </summary>
  Protected srcPath As String = SMB.FileServer.BuildPath(SMB.FileServer.GetTempDirectory, SOURCE_RESULT)

  Protected qsc As SMB.QSearchCollection = SMB.Settings.QuickSearchInfo.Result
  Protected useQSC As Boolean = Not SMB.Settings.AllowUserChangeDisplayResult

  <ComponentModel.DefaultValue("Result.str")> _
  Public Property SourceFileName() As String
    Get
      Return srcName
    End Get
    Set(ByVal Value As String)
      If Value Is Nothing Then
        srcName = ""
      Else
        srcName = Value
      End If
      srcPath = SMB.FileServer.BuildPath(SMB.FileServer.GetTempDirectory, srcName)
    End Set
  End Property

  Enum UseSettingEnum
    None
    Rows
    Columns
  End Enum

  Protected mSetting As UseSettingEnum = UseSettingEnum.Columns

  <ComponentModel.DefaultValue(UseSettingEnum.Columns)> _
  Public Property UseSetting As UseSettingEnum
    Get
      Return mSetting
    End Get
    Set(ByVal value As UseSettingEnum)
      ' Switching only swaps the collection and the lock flag; rows are not resynchronized until
      ' the next Load.
      If mSetting = value Then Return
      mSetting = value
      Select Case value
        Case UseSettingEnum.Columns
          qsc = SMB.Settings.QuickSearchInfo.Result
          useQSC = Not SMB.Settings.AllowUserChangeDisplayResult
        Case UseSettingEnum.Rows
          qsc = SMB.Settings.QuickSearchInfo.View
          useQSC = Not SMB.Settings.AllowUserChangeProperties
        Case Else
          qsc = Nothing
          useQSC = False
      End Select
    End Set
  End Property

  <ComponentModel.Browsable(False)> _
Public ReadOnly Property AllowChangePropsToView As Boolean
    Get
      Return Not useQSC
    End Get
  End Property

  Private Sub DBProp_PropertyAdded(ByVal iprop As SMAP6.Base.I_Property)
    AddPropRow(DirectCast(iprop, PropDef))
    AcceptChanges()
  End Sub


  Public Event DataChange() Implements Base.I_Reportable.DataChange

  Public Sub Fill(ByRef T As System.Data.DataTable, ByVal Pfilter As Base.PropertyIDList, _
                  ByVal Dfilter As Base.DocAttribList, ByVal FilterChanged As Boolean, _
                  ByVal units As Boolean, ByVal RemoveC As Boolean, ByVal SortCOl As Integer) Implements Base.I_Reportable.Fill
    ' All filter, unit and sort arguments are ignored; the caller receives the whole Prop table by
    ' reference.
    T = Prop
  End Sub

  Public Overloads Sub AcceptChanges()
    MyBase.AcceptChanges()
    RaiseEvent DataChange()
  End Sub

  Event EditRequest()
  Public Sub OnEditRequest()
    RaiseEvent EditRequest()
  End Sub
End Class
