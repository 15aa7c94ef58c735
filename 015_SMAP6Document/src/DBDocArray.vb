' Holds database-backed documents indexed by id and by file path, and turns them into a DataTable
' for display and filtering. Documents enter through getNew, or through onFilterChanged, which
' clears the array and lets DB.DBDoc.ProcessFilter refill it. An array built online also listens
' to DB.DBDoc removal and update events and mirrors them. Changes are announced through
' DataChange, and EventRememberStart/EventRememberEnd merge a burst of database events into one
' notification. Fill rebuilds the table schema through SetDocCols and SetPropCols, then writes one
' row per document, using the column names that the shared Get...ColName helpers return.
Imports SMAP6.Base.DB
Imports System.ComponentModel
Imports SMAP6.Base
Imports SMAP6.Base.DB.Singletons
Imports System.Linq


Partial Public Class DBDocArray : Inherits DocArray : Implements I_SMAPDocArray, I_Filtrable,I_Reportable

#Region " E V E N T S "

#Region "Disconnected State"

#End Region 'Disconnected State

#End Region 'EVENTS

#Region "SmapProperties"

''' <summary>
''' SmapProps starts as an empty CatPropLT, so ChangeSMPropsID_cat can iterate it before anything is
''' loaded.
''' </summary>
Public Sub New()
  MyBase.New()
  SmapProps = New CatPropLT
End Sub

''' <summary>
''' With online True, the array follows database deletions and updates through onDocumentDeleted and
''' onDocumentUpdated. With False, it only changes through its own calls.
''' </summary>
Public Sub New(online As Boolean)
  Me.New()
  If online = True Then
    EventConnect()
  End If
End Sub

''' <summary>
''' Handlers are detached before the base disposal, so DB.DBDoc events no longer reach this array.
''' For an offline array nothing was attached, and RemoveHandler of a delegate that was never added
''' has no effect.
''' </summary>
Public Overrides Sub Dispose()
  EventDisconnect()
  MyBase.Dispose()
End Sub

Public Sub EventConnect()
  AddHandler DB.DBDoc.DocumentRemoved, AddressOf onDocumentDeleted
  AddHandler DB.DBDoc.DocumentUpdated, AddressOf onDocumentUpdated
End Sub

Public Sub EventDisconnect()
  RemoveHandler DB.DBDoc.DocumentRemoved, AddressOf onDocumentDeleted
  RemoveHandler DB.DBDoc.DocumentUpdated, AddressOf onDocumentUpdated
End Sub

''' <summary>
''' Set between EventRememberStart and EventRememberEnd. While it is True, the database event
''' handlers record a change in m_remChange instead of raising DataChange.
''' </summary>
Dim m_RememberEv As Boolean = False
Dim m_remChange As Boolean
''' <summary>
''' Call before a batch of database changes and pair it with EventRememberEnd. Without the end call,
''' DataChange stays suppressed for every later event.
''' </summary>
Public Sub EventRememberStart()
  m_RememberEv = True
  m_remChange = False
End Sub

''' <summary>
''' Raises DataChange only once, and only if at least one held document was deleted or updated
''' during the batch.
''' </summary>
Public Sub EventRememberEnd()
  m_RememberEv = False
  If m_remChange Then
    onDataChange()
  End If
End Sub

''' <summary>
''' Creates the document and registers it through InnerAdd. Subclasses override this so the element
''' type matches the array.
''' </summary>
Public Overrides Function getNew() As I_Document
  Dim nouveau As New DBDocument(Properties)
  InnerAdd(nouveau)
  Return nouveau
End Function

Public Overridable Overloads Function getNew(id_cat As Integer) As I_SMAPDocument Implements I_SMAPDocArray.getNew
  ' getNew() is dispatched virtually, so subclasses return their own document type here. The cast
  ' requires that type to be a DBDocument.
  Dim nouveau As DBDocument = CType(getNew(), DBDocument)
  ' Only documents created through this overload report id changes, which lets OnDocIDChanged
  ' re-key them when the database assigns an id.
  AddHandler nouveau.ID_Changed, AddressOf OnDocIDChanged
  Return nouveau
End Function

Public Function GetISmapDoc(ID As Integer) As I_SMAPDocument Implements I_SMAPDocArray.GetISmapDoc
  ' DocbyID is keyed by the id's string form. The path overload below looks up DocbyName.
  Return CType(DocbyID.Item(ID.ToString), I_SMAPDocument)
End Function

Public Function GetISmapDoc(Filepath As String) As I_SMAPDocument Implements I_SMAPDocArray.GetISmapDoc
  Return CType(DocbyName.Item(Filepath), I_SMAPDocument)
End Function

''' <summary>
''' Receives the id the document had before the change. The instance is removed under the old key
''' and added back, so the indexes pick up its new id.
''' </summary>
Public Overridable Sub OnDocIDChanged(oldId As Integer)
  If DocbyID.Contains(oldId.ToString) Then
    Dim Temp As I_Document = CType(DocbyID.Item(oldId.ToString), I_Document)
    Delete(oldId)
    Add(Temp)
  End If
End Sub
#End Region 'SMAP properties

#Region " S Y N C H R O N I Z E "

''' <summary>
''' Abort is ByRef so a handler can stop a running Synchronize. Index counts the documents done so
''' far, starting at 1.
''' </summary>
Public Event DBSynchroDone(ByRef Name As String, ByRef Abort As Boolean, index As Integer)
Public Event DBMaxSynchroCount(max As Integer)
Public Event DBError(file As String, t As String)

Protected Sub OnDBError(file As String, t As String)
  RaiseEvent DBError(file, t)
End Sub
Protected Sub onSynchroDone(ByRef Name As String, Abort As Boolean, index As Integer)
  RaiseEvent DBSynchroDone(Name, Abort, index)
End Sub
Protected Sub onMaxSynchroCount(max As Integer)
  RaiseEvent DBMaxSynchroCount(max)
End Sub

''' <summary>
''' Synchronizes every held document, with no progress events and no abort.
''' </summary>
Public Overridable Shadows Sub Synchronize()
  Dim temp As DictionaryEntry
  For Each temp In New ArrayList(DocbyID) ' a copy: a new id re-keys DocbyID (OnDocIDChanged)
    CType(temp.Value, DBDocument).Synchronize()
  Next
End Sub

Public Overridable Shadows Sub Synchronize(ByRef ABORT As Boolean)
  ' Progress starts with the total. For example, with 5 documents and a handler that sets Abort at
  ' index 2, documents 3 to 5 are not synchronized.
  RaiseEvent DBMaxSynchroCount(Me.Count)
  Dim temp As DictionaryEntry
  Dim index As Integer = 1
  For Each temp In New ArrayList(DocbyID)
    CType(temp.Value, DBDocument).Synchronize()
    RaiseEvent DBSynchroDone(CType(temp.Value, DBDocument).PartName, ABORT, index)
    If ABORT = True Then Exit Sub
    index += 1
  Next
End Sub
Public Overridable Shadows Sub Synchronize(ByRef ABORT As Boolean, guids As Dictionary(Of String, String))
  ' The announced maximum is the number of GUIDs, and index counts only the documents that
  ' matched.
  RaiseEvent DBMaxSynchroCount(guids.Count)
  Dim temp As DictionaryEntry
  Dim currentdoc As DBDocument
  Dim index As Integer = 1
  For Each temp In New ArrayList(DocbyID)
    currentdoc = CType(temp.Value, DBDocument)
    ' Only the dictionary keys are consulted. A document whose GUID is not a key is skipped and
    ' raises no progress event.
    If guids.ContainsKey(currentdoc.GUIDVer.GUID) Then
      currentdoc.Synchronize()
      RaiseEvent DBSynchroDone(currentdoc.PartName, ABORT, index)
      If ABORT = True Then Exit Sub
      index += 1
    End If
  Next
End Sub

''' <summary>
''' Change the idcat in an smappropertie
''' </summary>
''' <param name="old"></param>
''' <param name="newid"></param>
''' <remarks></remarks>
Protected Sub ChangeSMPropsID_cat(old As Integer, newid As Integer)
  ' Every property in SmapProps whose id_cat equals old is changed. If none match, nothing
  ' happens.
  Dim Temp As SMAP6.Base.I_SMAPProperty
  For Each Temp In SmapProps
    If Temp.id_cat = old Then Temp.id_cat = newid
  Next
End Sub
#End Region 'SYNCHRONIZE


#Region " F I L T E R "

#Region "7"

#End Region 'I_REPORTABLE

#Region "1"

''' <summary>
''' When True, Fill adds a view_index column that holds each row's 0-based insertion position.
''' </summary>
Private mUseViewIndex As Boolean = False
<DefaultValue(False)>
Public Property UseViewIndex As Boolean Implements I_SMAPDocArray.UseViewIndex
  Get
    Return mUseViewIndex
  End Get
  Set(value As Boolean)
    mUseViewIndex = value
  End Set
End Property
#End Region


#Region "2"
''' <summary>
''' When True, Fill leaves out every property that the document reports as an invisible char.
''' </summary>
Private mHideInvisibleChars As Boolean = False
<DefaultValue(False)>
Public Property HideInvisibleChars As Boolean Implements I_SMAPDocArray.HideInvisibleChars
  Get
    Return mHideInvisibleChars
  End Get
  Set(value As Boolean)
    mHideInvisibleChars = value
  End Set
End Property
#End Region

#Region "3"
''' <summary>
''' Rebuilds T from scratch: one row per held document, document-attribute columns from Dfilter, and
''' property columns from Pfilter. With units, value columns also carry the unit text. With RemoveC,
''' property columns that are empty for every row are dropped, except the one named by SortCOl.
''' </summary>
Public Overloads Sub Fill(ByRef T As System.Data.DataTable, Pfilter As PropertyIDList, Dfilter As DocAttribList,
   FilterChanged As Boolean, units As Boolean, RemoveC As Boolean, SortCOl As Integer) Implements I_SMAPDocArray.Fill
  Dim DocName As String
  Dim D As DBDocument
  Dim docAttLoc As DocAttribList
  Dim CPtmp As I_SMAPProperty ' singleton CustomProperty
  Dim R As DataRow
  Dim X As PropValTwin
  Dim En As DictionaryEntry
  T.Clear()
  T.BeginInit()

  ' Walks backwards so that removing a column does not shift the indexes still to visit. Only the
  ' key and visibility columns survive into the rebuild.
  For A As Integer = T.Columns.Count - 1 To 0 Step -1
    If Not (T.Columns(A).ColumnName = "id_doc" Or T.Columns(A).ColumnName = "visible") Then
      T.Columns.Remove(T.Columns(A))
    End If
  Next

  ' The part name is added to a copy, so the caller's Dfilter is not changed. It serves as a
  ' fallback column when pruning leaves little else.
  If RemoveC Then
    docAttLoc = New DocAttribList
    docAttLoc.AddFrom(Dfilter)
    docAttLoc.Add(DOCATTRIB.PARTNAME)
  Else
    docAttLoc = Dfilter
  End If

  SetDocCols(T, docAttLoc)

  ' Property columns are created only when there are documents. An empty array yields a table with
  ' document columns only.
  If Me.Count > 0 Then SetPropCols(T, Pfilter, units)

  T.EndInit()

  If Count = 0 Then Exit Sub

  For Each En In Me.DocbyID
    D = CType(En.Value, DBDocument)
    ' Relies on the primary key that SetDocCols sets on id_doc. A document whose id already has a
    ' row is not written again.
    R = T.Rows.Find(D.ID)

    If R Is Nothing Then
      R = T.NewRow
      R.Item("visible") = True
      R.Item("id_doc") = D.Id
      ' Rows.Count is read before the row is added, so the first document gets 0 and the third
      ' gets 2.
      If Me.mUseViewIndex Then R.Item("view_index") = T.Rows.Count

      If docAttLoc.Count > 0 Then
        For Each Att As DOCATTRIB In docAttLoc
          DocName = "DOC_" & Att.ToString
          Select Case Att
            Case DOCATTRIB.FULLPATH
              R.Item(DocName) = D.DisplayPathText
            Case DOCATTRIB.PARTNAME
              R.Item(DocName) = D.PartName
            Case DOCATTRIB.VERSION
              R.Item(DocName) = D.DisplayVersion
            Case DOCATTRIB.REVISION
              R.Item(DocName) = D.DisplayRevision
            Case DOCATTRIB.STATUSID
              R.Item(DocName) = D.DisplayStatus
              ' The display column holds the status text. The SORT column holds the numeric status
              ' id, so sorting follows the id rather than the text.
              R.Item("SORT" & DocName) = D.StatusID
            Case DOCATTRIB.PRIORITY
              R.Item(DocName) = D.DisplayPriority
            Case DOCATTRIB.DOC_EXT
              R.Item(DocName) = CType(D, FileDocument).DisplayExtension.ToUpper
            Case Else
              R.Item(DocName) = D.Val(Att)
          End Select
        Next
      End If

      For Each X In D.Properties
        If Me.mHideInvisibleChars = True AndAlso D.IsInvisibleChar(X.Id_prop) Then Continue For
        If Pfilter.Contains(X.Id_prop) Then
          ' The SORT columns hold the numeric forms used for ordering, while the display column
          ' stays a string.
          If T.Columns.Contains("SORT" & X.Id_prop) Then R.Item("SORT" & X.Id_prop) = X.numVal(0)
          If T.Columns.Contains("SORT@" & X.Id_prop) Then R.Item("SORT@" & X.Id_prop) = X.numVal(1)
          If T.Columns.Contains("NUM_" & X.Id_prop) Then R.Item("NUM_" & X.Id_prop) = False
          If units Then
            If X.SmapTyp = PROP_CLASS.COMP Or X.SmapTyp = PROP_CLASS.ENUMERAT Or X.SmapTyp = PROP_CLASS.EXPRESS Then
              ' The UN_ column keeps the formatted value without a unit. The display column below
              ' gets the value with its unit.
              R.Item("UN_" & X.Id_prop) = X.strValForm
              If T.Columns.Contains("UN_" & X.Id_prop) Then
                Dim unitStr As String = "" 'No unit for Enumerated and String smap properties
                Try
                  ' Any failure here, such as a missing category property, leaves unitStr empty
                  ' and NUM_ False. The value is still written.
                  CPtmp = CType(DBCache.CatProp.Item(D.ID_Cat, X.Id_prop), I_SMAPProperty)
                  If X.ValFormat <> VAL_FORMAT.STRING Then
                    If CPtmp.Unit = UNIT.CUSTOM Then
                      unitStr = CPtmp.CustomUnit
                    Else
                      unitStr = UnitMan.UnitToString(CPtmp.UnitClass, CPtmp.Unit)
                    End If
                  End If
                  ' NUM_ becomes True when a unit string was found.
                  R.Item("NUM_" & X.Id_prop) = (unitStr > "")
                Catch ex As Exception
                End Try
                ' For example, "12.5" with unit "mm" becomes "12.5 mm". With no unit the value
                ' keeps a trailing space.
                R.Item(X.Id_prop.ToString) = X.strValForm & " " & unitStr ' we add a unit
              End If
            Else
              R.Item(X.Id_prop.ToString) = X.strValForm
            End If
          Else
            R.Item(X.Id_prop.ToString) = X.strValForm
          End If
        End If
      Next
      T.Rows.Add(R)
    End If
  Next

  ' Second pass: drop property columns that no document filled.
  If RemoveC Then
    Dim I As Integer
    Dim C As Integer
    For I = T.Columns.Count - 1 To 0 Step -1
      Try
        ' Only property display columns have purely numeric names. Every other name fails CInt and
        ' is treated as 0, so it is skipped.
        C = CInt(T.Columns.Item(I).ColumnName)
      Catch ex As Exception
        C = 0
      End Try

      If C <> 0 Then
        Dim remColumn As Boolean = True
        For RowIdx As Integer = 0 To T.Rows.Count - 1
          ' Property cells default to "", so an unfilled cell converts safely and counts as empty.
          If Not CStr(T.Rows.Item(RowIdx).Item(I)) = "" Then
            remColumn = False
            Exit For
          End If
        Next

        Dim NamCol As String = T.Columns.Item(I).ColumnName
        If remColumn And Not SortCOl.ToString = NamCol Then
          If T.Columns.Contains(NamCol) Then T.Columns.Remove(T.Columns.Item(I))
          ' A dropped display column takes its SORT, SORT@, UN_ and NUM_ companions with it.
          If T.Columns.Contains("SORT" & NamCol) Then T.Columns.Remove("SORT" & NamCol)
          If T.Columns.Contains("SORT@" & NamCol) Then T.Columns.Remove("SORT@" & NamCol)
          If T.Columns.Contains("UN_" & NamCol) Then T.Columns.Remove("UN_" & NamCol)
          If T.Columns.Contains("NUM_" & NamCol) Then T.Columns.Remove("NUM_" & NamCol)
        End If
      End If
    Next
    ' The minimum is id_doc, visible and the part-name column, plus view_index when enabled. If
    ' anything beyond that remains, the part-name column is removed. For example, with 3 columns
    ' it stays, and with one property column added it goes.
    Dim minColumn = CInt(IIf(Me.mUseViewIndex, 4, 3))
    If T.Columns.Count > minColumn Then T.Columns.Remove("DOC_" & DOCATTRIB.PARTNAME.ToString)
  End If

  ' Marks all rows Unchanged, so later edits are tracked against the filled state.
  T.AcceptChanges()
End Sub

#End Region

#End Region 'FILTER

''' <summary>
''' Adds the fixed columns and one string column per document attribute. Captions come from the LRS
''' lookup, which is given "#" and the attribute name as the second argument.
''' </summary>
Private Sub SetDocCols(ByRef T As DataTable, DAfilter As DocAttribList)
  Dim SortDocName As String
  Dim DocName As String
  Dim C As DataColumnCollection = T.Columns

  ' In a single-line If, the caption is set only when the column is added.
  If Not C.Contains("id_doc") Then C.Add("id_doc", GetType(Integer)) : C.Item("id_doc").Caption = "ID"
  If Not C.Contains("visible") Then C.Add("visible", GetType(Boolean)) : C.Item("visible").Caption = "is visible"
  If Me.mUseViewIndex Then
    If Not C.Contains("view_index") Then C.Add("view_index", GetType(Integer)) : C.Item("view_index").Caption = "view_index"
  End If

  For Each D As DOCATTRIB In DAfilter
    DocName = "DOC_" & D.ToString
    If Not C.Contains(DocName) Then C.Add(DocName, GetType(String))
    C.Item(DocName).Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("da" & D.ToString, "#" & D.ToString)
    If D = DOCATTRIB.STATUSID Then
      SortDocName = "SORT" & DocName
      C.Add(SortDocName, GetType(Integer))
    End If
  Next
  If Not T.Constraints.Contains("id_doc") Then
    ' The primary key on id_doc is what makes Rows.Find in Fill work.
    T.Constraints.Add("id_doc", C.Item("id_doc"), True)
  End If
  C = Nothing
End Sub

''' <summary>
''' For each property id not already a column, adds a string display column captioned with its
''' quick-search alias or its name. Computed, enumerated and expression properties also get numeric
''' SORT and NUM_ columns, and UN_ when units is set. Enumerated properties also get SORT@.
''' </summary>
Protected Overridable Sub SetPropCols(ByRef T As DataTable, PFilter As PropertyIDList, units As Boolean)
  Dim C As DataColumnCollection = T.Columns
  For Each PpropID As Integer In PFilter
    If Not C.Contains(PpropID.ToString) Then
      Try
        Dim parropi = DBCache.Properties(PpropID)
        ' Ids unknown to DBCache get no column. Any exception skips the rest of that property's
        ' columns.
        If parropi Is Nothing Then Continue For
        Dim D As DataColumn = C.Add(PpropID.ToString, GetType(String))
        ' The empty-string default lets Fill's pruning pass read every cell as a string.
        D.DefaultValue = ""
        Dim q As QSearchProp = SMAP6.Base.Settings.QuickSearchInfo.Aliases.GetByID(parropi.ID)
        If q Is Nothing Then
          C.Item(PpropID.ToString).Caption = parropi.Name
        Else
          C.Item(PpropID.ToString).Caption = q.AliasName
        End If

        If parropi.SmapType = PROP_CLASS.ENUMERAT Or parropi.SmapType = PROP_CLASS.EXPRESS Or parropi.SmapType = PROP_CLASS.COMP Then
          C.Add("SORT" & PpropID.ToString, GetType(Double))
          D = C.Add("NUM_" & PpropID.ToString, GetType(Boolean))
          D.DefaultValue = False
          If parropi.SmapType = PROP_CLASS.ENUMERAT Then
            C.Add("SORT@" & PpropID.ToString, GetType(Double))
          End If
          If units Then C.Add("UN_" & PpropID.ToString, GetType(String))
        End If

        ' Numeric-class string properties get a Long SORT column for ordering.
        If parropi.SmapType = PROP_CLASS.STRING And parropi.UnitClass = UNIT_CLASS.NUMERIC Then C.Add("SORT" & PpropID.ToString, GetType(Long))

      Catch ex As Exception
      End Try
    End If
  Next
  C = Nothing
End Sub
#Region "MEMBERS"
#End Region 'MEMBERS

#Region "I report"

Protected Overridable Sub onDataChange()
  RaiseEvent DataChange()
End Sub
Public Event DataChange() Implements SMAP6.Base.I_Reportable.DataChange

#End Region

#Region "I filter"

''' <summary>
''' These helpers return the column names that SetPropCols and Fill build, for code that reads the
''' table. The display name is the bare id.
''' </summary>
Public Shared Function GetDisplayColName(propID As Integer) As String
  Return propID
End Function
Public Shared Function GetNoUnitColName(propID As Integer) As String
  Return "UN_" & propID
End Function
Public Shared Function GetNum0ColName(propID As Integer) As String
  Return "SORT" & propID
End Function
Public Shared Function GetNum1ColName(propID As Integer) As String
  Return "SORT@" & propID
End Function
Public Shared Function GetIsNumColName(propID As Integer) As String
  Return "NUM_" & propID
End Function

Dim m_FLoaded As Boolean
Private m_Filter As DBFilter
Public Property Filter As DBFilter Implements I_Filtrable.Filter
  Get
    ' Created lazily. Each filter update then reloads the array through onFilterChanged.
    If m_Filter Is Nothing Then m_Filter = New DBFilter() : AddHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
    Return m_Filter
  End Get
  Set(Value As DBFilter)
    ' The old filter's handler is detached, so it no longer triggers reloads of this array.
    If Not m_Filter Is Nothing Then RemoveHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
    m_Filter = Nothing
    m_Filter = Value
    AddHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
  End Set
End Property

Public Sub DB_LoadWithFilter() Implements I_Filtrable.DB_LoadWithFilter
  onFilterChanged()
End Sub

''' <summary>
''' Empties the array, lets DB.DBDoc fill it according to Filter, then raises DataChange so
''' listeners can rebuild their views.
''' </summary>
Public Overridable Sub onFilterChanged()
  Me.Clear()
  DB.DBDoc.ProcessFilter(Filter, Me)
  m_FLoaded = True
  onDataChange()
End Sub

#End Region

#Region "EVENTS"

#Region "2 databases"

''' <summary>
''' Ignores ids this array does not hold.
''' </summary>
Private Sub onDocumentDeleted(id_doc As Integer)
  If Me.DocbyID.Contains(id_doc.ToString) Then
    Delete(id_doc)
    If Not m_RememberEv Then
      onDataChange()
    Else
      m_remChange = True
    End If
  End If
End Sub

Private Sub onDocumentUpdated(D As I_SMAPDocument)
  If DocbyID.Contains(D.ID.ToString) Then
    ' The held instance is reloaded in place from the database, header first and then property
    ' values, inside BeginUpdate/EndUpdate. References to it stay valid.
    Dim L As I_Document = Me(D.ID)
    L.BeginUpdate()
    CType(L, DBDocument).DB_Read(D.ID)
    CType(L, DBDocument).DB_ReadPropVals()
    L.EndUpdate()
    If Not m_RememberEv Then
      onDataChange()
    Else
      m_remChange = True
    End If
  End If
End Sub
#End Region 'EVENTS

#End Region 'REPORTABLE


End Class

''' <summary>
''' Same behaviour as DBDocArray, except that new elements are UserDocument.
''' </summary>
Public Class UserDocArray : Inherits DBDocArray
  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(online As Boolean)
    MyBase.New(online)
  End Sub

  Public Overrides Function getNew() As I_Document
    Dim nouveau As New UserDocument(Properties)
    InnerAdd(nouveau)
    Return nouveau
  End Function
  ''' <summary>
  ''' Overridden as well, so documents created through this overload are still subscribed to
  ''' ID_Changed.
  ''' </summary>
  Public Overrides Overloads Function getNew(id_cat As Integer) As I_SMAPDocument
    Dim nouveau As UserDocument = CType(getNew(), UserDocument)
    AddHandler nouveau.ID_Changed, AddressOf OnDocIDChanged
    Return nouveau
  End Function
End Class

''' <summary>
''' Same behaviour as DBDocArray, except that new elements are StdDocument.
''' </summary>
Public Class STDDocArray : Inherits DBDocArray
  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(online As Boolean)
    MyBase.New(online)
  End Sub

  Public Overrides Function getNew() As I_Document
    Dim nouveau As New StdDocument(Properties)
    InnerAdd(nouveau)
    Return nouveau
  End Function
  Public Overrides Overloads Function getNew(id_cat As Integer) As I_SMAPDocument
    Dim nouveau As StdDocument = CType(getNew(), StdDocument)
    AddHandler nouveau.ID_Changed, AddressOf OnDocIDChanged
    Return nouveau
  End Function
End Class
