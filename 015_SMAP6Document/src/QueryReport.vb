''' <summary>
''' Holds the property and filter-term tables of a query report over a set of categories. Setting
''' DataSource hooks that source's DataChange event to Rebind. Rebind reloads rows between
''' BeginLoadData and EndLoadData and then raises ReportDataChanged. LoadFromDB drops rows whose ID
''' is not among the categories' properties. It then adds rows per category, taking types below 300
''' from the category cache and other types from the global list, and swallows add errors.
''' LoadFromFile reads XML, remaps IDs by name, type and unit, then reloads. CreateFilterTerm builds
''' a CNF or DNF term from the first term's used clauses, converting dates to UTC file times; if no
''' clause is used, it adds one filename clause.
''' </summary>
Public Class QueryReport
  Inherits ReportQuerySet
  Implements Base.I_Report

  Public Event BeginLoadData() Implements Base.I_Report.BeginLoadData
  Public Event EndLoadData() Implements Base.I_Report.EndLoadData
  Public Event ReportDataChanged As Base.I_Report.ReportDataChangedEventHandler Implements Base.I_Report.ReportDataChanged

  Public Sub New()
    Prop.DefaultView.Sort = String.Format("{0},{1}", _
                                          Prop.SMAP_TypeColumn.ColumnName, _
                                          Prop.DisplayNameUnitColumn.ColumnName)
  End Sub

  Protected m_DS As Base.CatListID
  Public ReadOnly Property DAfilter() As Base.DocAttribList Implements Base.I_Report.DAfilter
    Get

    End Get
  End Property

  Public ReadOnly Property Pfilter() As Base.PropertyIDList Implements Base.I_Report.Pfilter
    Get

    End Get
  End Property

  Public Property DataSource() As Base.I_Reportable Implements Base.I_Report.DataSource
    Get
      Return m_DS
    End Get
    Set(value As Base.I_Reportable)
      If m_DS IsNot Nothing Then
        RemoveHandler DirectCast(m_DS, Base.CatList).DataChange, AddressOf Rebind
      End If
      m_DS = DirectCast(value, Base.CatListID)
      AddHandler DirectCast(m_DS, Base.CatList).DataChange, AddressOf Rebind
      Rebind()
    End Set

  End Property

  Public Sub Rebind() Implements Base.I_Report.Rebind
    RaiseEvent BeginLoadData()
    LoadFromDB()
    RaiseEvent EndLoadData()
    RaiseEvent ReportDataChanged(m_DS)
  End Sub

  Protected Sub SynchronizeProps()
    For Each row In Prop
      row.ID = -row.ID
    Next
    Dim enm As IDictionaryEnumerator = DBCache.CatProp.GetEnumerator
    While enm.MoveNext
      Dim d = CType(enm.Current, DictionaryEntry)
      Dim tmp = CType(d.Value, SMAPPropDef)
      Dim pRow = Prop.FindByNameSMAP_TypenUnitClassnUnit(tmp.Name, tmp.SmapType, tmp.UnitClass, tmp.Unit)
      If pRow IsNot Nothing Then
        pRow.ID = tmp.ID
        pRow.DisplayNameUnit = tmp.NameWithUnit
      End If
    End While
    enm = DBCache.Properties.GetEnumerator
    While enm.MoveNext
      Dim d = CType(enm.Current, DictionaryEntry)
      Dim tmp = CType(d.Value, PropDef)
      If tmp.SmapType >= 300 Then
        Dim pRow = Prop.FindByNameSMAP_TypenUnitClassnUnit(tmp.Name, tmp.SmapType, GetPropUnitClass(tmp), 1)
        If pRow IsNot Nothing Then
          pRow.ID = tmp.ID
          pRow.DisplayNameUnit = tmp.AliasName
        End If
      End If
    End While
  End Sub

  Private Sub LoadFromDB()
    Dim PropList = Base.DB.DBCat.getAllCatProps(m_DS)
    Dim p As PropDef
    Dim sp As SMAPPropDef
    For i = Prop.Count - 1 To 0 Step -1
      If Not PropList.Contains(Prop(i).ID) Then
        Prop.RemovePropRow(Prop(i))
      End If
    Next
    For Each c As Integer In m_DS
      For Each id_prop As Integer In PropList
        Try
          p = DBCache.Properties(id_prop)
          If p.SmapType <> Base.PROP_CLASS.CLASS_SEMANTIC Then
            If p.SmapType < 300 Then
              sp = Nothing
              sp = DirectCast(DBCache.CatProp(c, id_prop), SMAPPropDef)
              If sp IsNot Nothing Then
                Try
                  Prop.AddPropRow(sp.ID, sp.Name, sp.SmapType, sp.UnitClass, sp.Unit, sp.NameWithUnit)
                Catch ex As Exception
                End Try
              End If
            Else
              Try
                Prop.AddPropRow(p.ID, p.Name, p.SmapType, GetPropUnitClass(p), 1, p.AliasName)
              Catch ex As Exception
              End Try
            End If

          End If
        Catch ex As Exception
        End Try
      Next
    Next
  End Sub

  Public Shared Function GetPropUnitClass(ByVal prop As Base.I_Property) As Base.UNIT_CLASS
    Return CType(IIf(prop.UnitClass > 0, prop.UnitClass, Base.UNIT_CLASS.CLASS_NONE), Base.UNIT_CLASS)
  End Function

  Protected srcFName As String = ""
  <ComponentModel.DefaultValue("")> _
  Public Property SourceFileName() As String
    Get
      Return srcFName
    End Get
    Set(value As String)
      If value Is Nothing Then
        srcFName = ""
      Else
        srcFName = value
      End If
    End Set
  End Property

  Public Sub LoadFromFile()
    If srcFName Is Nothing Then Return
    LoadFromFile(Base.FileServer.BuildPath(Base.FileServer.GetTempDirectory, srcFName))
  End Sub

  ''' <summary>
  ''' A missing file returns before any event is raised. Otherwise a read error drops the rows read
  ''' so far and is logged, and the end and change events still fire.
  ''' </summary>
  Public Sub LoadFromFile(ByVal filePath As String)
    If Not Base.FileServer.FileExists(filePath) Then Return
    RaiseEvent BeginLoadData()
    Try
      Me.Clear()
      Base.FileServer.ReadXML(Me, filePath, XmlReadMode.IgnoreSchema)
      SynchronizeProps()
      LoadFromDB()
    Catch ex As Exception
      Me.Clear()
      SharedLogBase.Log(ex)
    Finally
      RaiseEvent EndLoadData()
      RaiseEvent ReportDataChanged(m_DS)
    End Try
  End Sub


  Public Sub SaveToFile()
    If String.IsNullOrEmpty(srcFName) Then Return
    SaveToFile(Base.FileServer.BuildPath(Base.FileServer.GetTempDirectory, srcFName))
  End Sub

  Public Sub SaveToFile(ByVal filePath As String)
    Try

      Base.FileServer.WriteXML(Me, filePath, XmlWriteMode.IgnoreSchema)
    Catch ex As Exception
      SharedLogBase.Log(ex)
    End Try
  End Sub

  Public Function CreateFilterTerm() As Base.FilterTerm
    Dim cats As Base.CatListID
    Dim valFormat As Base.VAL_FORMAT
    If Term.Count <> 0 Then
      Dim Term = Me.Term(0)
      cats = DirectCast(DirectCast(m_DS, Base.CatList).Clone, Base.CatListID)
      If cats.Contains(-1) Then cats.Remove(-1)
      Dim ft As Base.FilterTerm
      If Term.CNF Then ft = New Base.CNFFilterTerm(cats) Else ft = New Base.DNFFilterTerm(cats)
      For Each tCl In Term.GetClauseRows
        If tCl.Use Then
          Dim val As Object = Base.UnitMan.ValueFromStringAndUnit(tCl.StrVal, CType(tCl.PropRow.nUnitClass, Base.UNIT_CLASS), CType(tCl.PropRow.nUnit, Base.UNIT), valFormat)
          If val.GetType Is GetType(Date) Then val = CDate(val).ToFileTimeUtc
          ft.Add(New Base.FilterClauseID(tCl.PropRow.ID, CType(tCl.PropRow.SMAP_Type, Base.PROP_CLASS), Base.ComparationClass.FromString(tCl.Comparator), val))
        End If
      Next
      If ft.Count = 0 Then ft.Add(New Base.FilterClauseID(Base.Utils.GetFilenameID(), Base.PROP_CLASS.CLASS_SERV, Base.Comparation.C8, "*"))
      Return ft
    End If
  End Function

End Class
