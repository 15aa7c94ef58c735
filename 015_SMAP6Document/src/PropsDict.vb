Imports SMAP6.Base
Imports SMAP6.Base.DB
Imports CB = SMAP6.Base
''' <summary>
''' Entries are keyed by the ID's string form, so always look them up through the Integer
''' overloads here, which convert the ID first.
''' </summary>
Public Class PropsDict : Inherits Hashtable : Implements CB.I_PropArray, CB.I_Reportable

    Public Event ID_Prop_Changed(ByVal old As Integer, ByVal newID As Integer)

    ''' <summary>
    ''' Unsaved definitions get negative IDs: the first getNew call gives -1, the next -2.
    ''' bSynchronized treats any ID below 0 as not yet stored.
    ''' </summary>
    Protected MaxID As Integer = -1

    Public Sub New()
    End Sub

    Public Sub New(ByVal from As PropsDict)
        MyBase.New(from)
    End Sub

    Public Sub OnPropChange(ByVal old As Integer, ByVal newID As Integer)
        If Me.Contains(old) Then
            Dim pd As I_Property = Me(old)
            ' The entry stays under its old key; the event carries the ID read from the entry,
            ' not the newID argument.
            RaiseEvent ID_Prop_Changed(old, pd.ID)
        End If
    End Sub
    Public Function Contains(ByVal id As Integer) As Boolean
        Return MyBase.Contains(id.ToString)
    End Function

    Public Overloads Sub Add(ByVal value As I_Property) Implements CB.I_PropArray.Add
        ' The key is the ID at the time of adding. A duplicate ID makes Hashtable.Add throw
        ' ArgumentException.
        MyBase.Add(value.ID.ToString, value)
    End Sub

    Public Function getNew() As I_Property
        Dim pd As New PropDef
        AddHandler pd.ID_Changed, AddressOf OnPropChange
        ' The new definition is not added to this collection; the caller must Add it.
        pd.ID = MaxID : MaxID -= 1
        Return pd
    End Function
    Default Public Shadows ReadOnly Property Item(ByVal id As Integer) As I_Property
        Get
            ' An unknown ID returns Nothing instead of throwing.
            If Not MyBase.Contains(id.ToString) Then Return Nothing

            Return CType(MyBase.Item(id.ToString), I_Property)
        End Get
    End Property


    Public Overrides Function ToString() As String
        Dim entr As DictionaryEntry
        Dim str As String = "{ PropsHT : " + vbNewLine
        For Each entr In Me
            str = str + entr.Value.ToString
        Next
        Return str + " } " + vbNewLine
    End Function

    Public Overrides Sub Clear()
        Dim entr As DictionaryEntry
        Dim pd As PropDef

        For Each entr In Me
            pd = entr.Value
            ' Handlers are detached first so that definitions removed from the table no longer
            ' call back into this collection.
            RemoveHandler pd.ID_Changed, AddressOf OnPropChange

        Next
        MyBase.Clear()
    End Sub

    Public Overloads Sub Delete(ByVal id As Integer)
        If MyBase.Contains(id.ToString) Then
            Dim pd As PropDef = Me(id)

            RemoveHandler pd.ID_Changed, AddressOf OnPropChange

            MyBase.Remove(id.ToString)
        End If
    End Sub

    Public ReadOnly Property bSynchronized() As Boolean
        Get
            Dim pd As PropDef
            Dim ret As Boolean = True
            Dim entr As DictionaryEntry
            For Each entr In Me
                pd = CType(entr.Value, PropDef)
                If (pd.ID < 0) Then
                    ' An unsaved custom property whose name is not a reportable column does
                    ' not count against synchronization.
                    If (pd.SmapType = PROP_CLASS.CUSTOM And Not Document.IsReportableProp(pd.Name)) Then Continue For
                    ret = False
                    Exit For
                End If ''Custom & name not column?
            Next

            Return ret

        End Get
    End Property
    'returns the propdef with the same regular name and type
    Public Function FindCustom(ByVal name As String) As Integer
        Dim pd As PropDef
        Dim entr As DictionaryEntry
        For Each entr In Me
            pd = entr.Value
            If String.Compare(name, pd.Name, True) = 0 And pd.SmapType = PROP_CLASS.CUSTOM Then
                Return pd.ID
            End If
        Next

        ' 0 means no custom property with this name exists; the name match ignores case.
        Return 0
    End Function

    'this is valid for custom and Report Columns only
    'returns first compatible propdef-id or 0 if not found
    Public Function Find(ByVal ip As PropDef) As Integer
        Dim pd As PropDef
        Dim entr As DictionaryEntry

        Select Case ip.SmapType
            Case PROP_CLASS.CUSTOM
                Return Me.FindCustom(ip.Name)

            ' These classes never match and fall through to return 0.
            Case PROP_CLASS.SYSTEM_SHEET, PROP_CLASS.DOCUMENT, PROP_CLASS.SYSTEM

            Case Else
                ' Every other class matches by GUID alone, so an empty GUID cannot be looked
                ' up and throws.
                If ip.GUIDProp = EMPTY_GUID Then Throw New PropGUIDEmptyException(ip.Name)

                For Each entr In Me
                    pd = CType(entr.Value, PropDef)
                    If pd.GUIDProp = ip.GUIDProp Then Return pd.ID
                Next
        End Select
        Return 0
    End Function

    'check whether every propdef is in where
    Public Shared Function EqualsByPropDefs(ByVal pd1 As PropsDict, ByVal pd2 As PropsDict, ByVal propType As PROP_CLASS) As Boolean
        ' Checking both directions means each side's properties of this class have a
        ' counterpart in the other.
        Return HasEqualPropDefs(pd1, pd2, propType) AndAlso HasEqualPropDefs(pd2, pd1, propType)
    End Function
    Protected Shared Function HasEqualPropDefs(ByVal what As PropsDict, ByVal where As PropsDict, ByVal proptype As PROP_CLASS) As Boolean
        Dim pd As PropDef
        Dim myEntr As System.Collections.IDictionaryEnumerator = what.GetEnumerator


        Do While myEntr.MoveNext
            pd = myEntr.Value
            ' A result of 0 or below counts as missing, so a match to an unsaved, negative ID
            ' also fails.
            If pd.SmapType = proptype AndAlso where.Find(pd) <= 0 Then Return False
        Loop

        Return True

    End Function


    ''' <summary>
    ''' Event is raised whenever assigned to a new datasource.
    ''' </summary>
    Public Event DataChange() Implements CB.I_Reportable.DataChange
    Protected Sub onDataChanged()
        RaiseEvent DataChange()
    End Sub

    Public Sub Fill(ByRef DT As System.Data.DataTable, ByVal Pfilter As CB.PropertyIDList, ByVal Dfilter As CB.DocAttribList, ByVal FilterChanged As Boolean, ByVal units As Boolean, ByVal RemoveC As Boolean, ByVal SortCOl As Integer) Implements CB.I_Reportable.Fill
        Dim pd As PropDef
        Dim row As dsPropRep.PropRow
        Dim PT As dsPropRep.PropDataTable
        Dim entr As DictionaryEntry
        Try
            ' A table that is not a PropDataTable is left untouched.
            PT = CType(DT, dsPropRep.PropDataTable)
        Catch ex As Exception
            Return
        End Try

        PT.Clear()
        For Each entr In Me
            pd = CType(entr.Value, PropDef)

            ' An empty filter selects every property.
            If Pfilter.Count = 0 Or Pfilter.Contains(pd.ID) Then
                row = PT.NewPropRow
                row.id_prop = pd.ID
                row.Name = pd.Name
                row.Smap_type = pd.SmapType
                row.Selected = False
                PT.AddPropRow(row)
            End If
        Next
        ' Accepting changes keeps the filled rows from appearing as pending additions.
        PT.AcceptChanges()

        ' The view is always sorted by class, then ID; SortCOl is not used.
        PT.DefaultView.Sort = "smap_type,id_prop"
    End Sub


End Class


''' <summary>
''' this class ensures, that the properties are read from db
''' when an event happens which may change them
'''  - change of useDB
'''  - adding a property
'''  - removing a property
''' </summary>
''' <remarks>the MS-documentation suggests that the eventhandlers should prevent ME
'''    from being garbage collected by using AddToHandler. However, for example DBSNC can implement
'''    eventhandlers as shared methods that would preserve the eventhandlers address even when
'''    ME is disposed. However, consider that the re-reading of properties is a PREVENTIVE budgeting
'''    and the property contents that are visible to the user are updated in realtime by notification
'''    events.
'''    View as concept!
''' </remarks>
Public Class PropsDictEvents : Inherits PropsDict
    Public Sub New()
        ' These are shared events, so the publishers keep this instance reachable while the
        ' handlers are attached.
        AddHandler DBProp.PropertyAdded, AddressOf onPropertyAdded
        AddHandler DBProp.PropertyRemoved, AddressOf onPropertyRemoved
        AddHandler DBProp.AfterCleanProperties, AddressOf onCleanProps
        AddHandler Administrative.NewDatabase, AddressOf onCleanProps
        AddHandler Administrative.NewDBInfo, AddressOf onCleanProps
        AddHandler DBCache.UseDBChanged, AddressOf onCleanProps
        onCleanProps()
    End Sub
    Protected Sub onPropertyAdded(ByVal p As I_Property)
        ' An added property triggers a full reload rather than inserting p.
        onCleanProps()
    End Sub
    Protected Sub onPropertyRemoved(ByVal id As Integer)
        ' Removing an ID not held here raises no DataChange.
        If Me.Contains(id) Then
            Me.Delete(id)
            onDataChanged()
        End If
    End Sub
    Protected Sub onCleanProps()
        Me.Clear()
        ' Without a database the collection stays empty and no DataChange is raised.
        If DBCache.UseDB() Then
            Try
                ' Read errors are swallowed, and DataChange is still raised for whatever was
                ' read.
                DBProp.ReadAllProperties(Me)
            Catch ex As Exception
            End Try
            onDataChanged()
        End If
    End Sub
End Class
