' Keeps in-memory caches for categories and property definitions. CatDict keeps categories keyed
' by the string form of their ID, loads them through DBCat.ProcessFilter, follows DBCat's shared
' add and delete events, and exports its rows into a CatDataTable. Cache holds a fixed table of 18
' standard property definitions that is built once. DBCache holds the shared database switch and
' lazily created property dictionaries. It also offers uniqueness checks that turn file and CAD
' property enums into property IDs. DebugDisplay counts how many instances are created, disposed
' and finalized per class type in a grid on a debug form.
Imports SMAP6.Document
Imports SMAP6.Base
Imports SMAP6.Base.DB

''' <summary>
''' Categories are stored under id.ToString, so category 42 lives under key "42", and every lookup
''' converts the integer the same way. Each instance subscribes to shared DBCat events when it is
''' built, and the shared event keeps it reachable until Dispose is called.
''' </summary>
Public Class CatDict
    Implements Base.I_CatArray, Base.I_Reportable, Base.I_Filtrable, IDisposable

    ''' <summary>
    ''' Maps the decimal string of each category ID to the category object itself.
    ''' </summary>
    Protected CatByID As Hashtable
    Protected DBLoaded As Boolean = False
    Public HRT As String = ""
    Public InstNo As Integer
    Public IR As String
    ''' <summary>
    ''' Yields the category objects, the hashtable values, rather than DictionaryEntry pairs. It
    ''' wraps the hashtable's own enumerator, so any Add or Delete during enumeration makes MoveNext
    ''' throw InvalidOperationException.
    ''' </summary>
    Public Class CatDictEnumerator : Implements IEnumerator
        Private index As Integer = -1
        Private owner As CatDict
        Dim ve As IDictionaryEnumerator
        Public Sub New(ByVal aowner As CatDict)
            owner = aowner
            ve = owner.CatByID.GetEnumerator
        End Sub
        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                Return (ve.Value)
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Dim a As Boolean = ve.MoveNext
            Return (a)
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            ve.Reset()
        End Sub


    End Class
    ''' <summary>
    ''' Shared across all instances and starting at -1, so the first CatDict gets InstNo 0, the next
    ''' gets 1, and so on.
    ''' </summary>
    Private Shared _cnt As Integer = -1
    Public Sub New()
        _cnt += 1
        InstNo = _cnt
        ' Records the call stack at construction, so the code that created each instance can be
        ' inspected later.
        IR = Environment.StackTrace

        CatByID = New Hashtable

        AddHandler DBCat.CategoryAdded, AddressOf onDataChangeAdd
        AddHandler DBCat.CategoryDeleted, AddressOf onDataChangeDel
        AddHandler DBCat.CategoriesDeleted, AddressOf onDataChangeDelM
        m_FLoaded = False
    End Sub
    ''' <summary>
    ''' Must be called to detach from the shared DBCat events. Otherwise the instance keeps
    ''' receiving add and delete notifications and cannot be collected.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler DBCat.CategoryAdded, AddressOf onDataChangeAdd
        RemoveHandler DBCat.CategoryDeleted, AddressOf onDataChangeDel
        RemoveHandler DBCat.CategoriesDeleted, AddressOf onDataChangeDelM
    End Sub

    ''' <summary>
    ''' Raised by categories created through getNew when their ID changes. It moves the entry from
    ''' the old key to the new one. For example, a category stored under "5" that becomes 12 is
    ''' removed and re-added under "12". Hashtable.Add throws if the new key already exists.
    ''' </summary>
    Private Sub on_CatIdChanged(ByVal old_id As Integer)
        If CatByID.Contains(old_id.ToString) Then
            Dim o As Base.I_Category = Me(old_id)
            Delete(old_id)
            Add(o)
        End If
    End Sub
    Public Sub Add(ByVal value As Base.I_Category) Implements Base.I_CatArray.Add
        ' Hashtable.Add throws ArgumentException for an ID that is already present. The event
        ' handlers below check Contains first for this reason.
        CatByID.Add(value.ID.ToString, value)
    End Sub
    Public Sub Clear() Implements Base.I_CatArray.Clear
        For Each ent As DictionaryEntry In CatByID
            ent.Value = Nothing
        Next
        CatByID.Clear()
    End Sub
    Public Function Contains(ByVal id As Integer) As Boolean Implements Base.I_CatArray.Contains
        Return CatByID.Contains(id.ToString)
    End Function
    Public Sub Delete(ByVal id As Integer) Implements Base.I_CatArray.Delete
        CatByID.Remove(id.ToString)
    End Sub

    ''' <summary>
    ''' Wires the new category's Id_Changed event to this dictionary, so the category stays
    ''' reachable under its current ID once added.
    ''' </summary>
    Public Function getNew() As Base.I_Category Implements Base.I_CatArray.getNew
        Dim o As Category = New Category
        AddHandler o.Id_Changed, AddressOf on_CatIdChanged
        Return (o)
    End Function
    Default Public ReadOnly Property Item(ByVal id As Integer) As SMAP6.Base.I_Category Implements SMAP6.Base.I_CatArray.Item
        Get
            ' Returns Nothing for an ID that is not present, because Hashtable indexing does not
            ' throw on a missing key.
            Item = CatByID(id.ToString)
        End Get
    End Property

    ''' <summary>
    ''' Copies all values into a new list on every call, so the cost is O(n) per access. Positions
    ''' follow hashtable order, not ID order.
    ''' </summary>
    Public ReadOnly Property Value(ByVal idx As Integer) As Category
        Get
            Dim l As New ArrayList(CatByID.Values())
            Value = l(idx)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements Base.I_CatArray.Count
        Get
            Count = CatByID.Count
        End Get
    End Property
    Public Event DataChange() Implements Base.I_Reportable.DataChange
    Protected m_UseWizSettings As Boolean
    <System.ComponentModel.DefaultValue(False)> _
    Public Property UseWizSettings() As Boolean Implements Base.I_CatArray.UseWizSettings
        Get
            Return m_UseWizSettings
        End Get
        Set(ByVal value As Boolean)
            m_UseWizSettings = value
        End Set
    End Property
    Protected m_LoadDocCounts As Boolean
    <System.ComponentModel.DefaultValue(False)> _
    Public Property LoadDocCounts() As Boolean Implements Base.I_CatArray.LoadDocCounts
        Get
            Return m_LoadDocCounts
        End Get
        Set(ByVal value As Boolean)

            m_LoadDocCounts = value
        End Set
    End Property

    ''' <summary>
    ''' Writes one CatRow per kept category into DT. If DT is not a dsCatReo.CatDataTable, the cast
    ''' fails and the method returns without touching it.
    ''' </summary>
    Public Sub Fill(ByRef DT As DataTable, _
                    ByVal Pfilter As Base.PropertyIDList, ByVal Dfilter As Base.DocAttribList, _
                    ByVal FilterChanged As Boolean, _
                    ByVal units As Boolean, ByVal RemoveC As Boolean, ByVal SortCOl As Integer) _
        Implements Base.I_CatArray.Fill
        Dim DTd As dsCatReo.CatDataTable
        Try
            DTd = DT
        Catch ex As Exception
            Exit Sub
        End Try
        Dim vs As SmapVersion
        Try
            ' The version target is only built when wizard settings are on and the display mode is
            ' BySign. If parsing VersionToDisplay throws, the target falls back to "0.00".
            If m_UseWizSettings And Settings.DisplayVersionMode = Settings.eDisplayVersionMode.BySign Then
                vs = New SmapVersion(Settings.VersionToDisplay)
            End If
        Catch ex As Exception
            vs = New SmapVersion("0.00")
        End Try
        DTd.Clear()
        Dim usevers As Boolean = False
        usevers = m_UseWizSettings And Settings.DisplayVersionMode = Settings.eDisplayVersionMode.BySign

        For Each ent As DictionaryEntry In CatByID
            Dim c As Category = ent.Value
            Dim bl As Boolean = True
            ' With sign "<", only categories whose version integer is strictly below the target
            ' are kept. Any other sign keeps only those strictly above. A version equal to the
            ' target is dropped in both cases.
            If usevers Then
                If Settings.VersionSign = "<" Then
                    If c.GUIDVer.Version.ToInteger >= vs.ToInteger Then
                        bl = False
                    End If
                Else
                    If c.GUIDVer.Version.ToInteger <= vs.ToInteger Then
                        bl = False
                    End If
                End If
            End If
            If bl Then
                Dim catr As dsCatReo.CatRow
                catr = DTd.NewCatRow
                catr.id_cat = c.ID
                catr.Branch = c.Branch
                catr.Spec = c.Specification
                catr.aGUID = c.GUIDVer.GUID
                catr.norm = c.Norma
                catr.catalog = c.Catalog
                catr.SortVersion = c.GUIDVer.Version.ToInteger
                ' Document counts cost one database call per row, so they are only fetched when
                ' LoadDocCounts is set. Negative results are stored as 0.
                If m_LoadDocCounts Then
                    catr.DocCount = Base.DB.DBCat.GetDocCountByIDCat(c.ID)
                    If catr.DocCount < 0 Then catr.DocCount = 0
                Else
                    catr.DocCount = 0
                End If
                DTd.AddCatRow(catr)
            End If
        Next
        ' Orders only the view: by branch, then newest version first within each branch. The rows
        ' themselves stay in hashtable order.
        DTd.DefaultView.Sort = "branch ASC,sortversion DESC"
    End Sub

    ''' <summary>
    ''' Skips IDs already present, so a repeated notification does not make Add throw and does not
    ''' raise DataChange.
    ''' </summary>
    Protected Sub onDataChangeAdd(ByVal cat As Base.I_Category)
        If Not CatByID.Contains(cat.ID.ToString) Then
            Add(cat)
            m_FLoaded = True
            RaiseEvent DataChange()
        End If
    End Sub
    Protected Sub onDataChangeDel(ByVal id As Integer)
        If CatByID.Contains(id.ToString) Then
            Me.Delete(id)
            m_FLoaded = True
            RaiseEvent DataChange()
        End If
    End Sub
    ''' <summary>
    ''' Deletes only the IDs that are present. DataChange is raised once after the loop, whether or
    ''' not any ID matched.
    ''' </summary>
    Protected Sub onDataChangeDelM(ByVal id() As Integer)
        For i As Integer = 0 To id.Length - 1
            If CatByID.Contains(id(i).ToString) Then Me.Delete(id(i))
        Next
        RaiseEvent DataChange()
    End Sub

    Private m_Filter As Base.DBFilter
    Protected m_FLoaded As Boolean
    ''' <summary>
    ''' The getter creates a filter on first access. Both getter and setter hook AfterUpdate, so any
    ''' update to the filter reloads this dictionary through onFilterChanged.
    ''' </summary>
    Public Property Filter() As Base.DBFilter Implements Base.I_Filtrable.Filter
        Get
            If m_Filter Is Nothing Then
                m_Filter = New Base.DBFilter
                AddHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
            End If
            Return (m_Filter)
        End Get
        Set(ByVal Value As Base.DBFilter)
            ' Detaches from the previous filter first, so that filter's updates no longer trigger
            ' reloads here.
            If m_Filter IsNot Nothing Then
                RemoveHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
            End If
            m_Filter = Nothing
            m_Filter = Value
            AddHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
        End Set
    End Property
    ''' <summary>
    ''' Reloads with language 0 through onFilterChanged, then records the current interface language
    ''' as the loaded one.
    ''' </summary>
    Public Sub DB_LoadWithFilter() Implements Base.I_Filtrable.DB_LoadWithFilter
        onFilterChanged()
        m_LoadedLang = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language
    End Sub
    Private m_LoadedLang As AlleVia.Common.Language = 0
    Public ReadOnly Property LoadedLang() As AlleVia.Common.Language Implements Base.I_CatArray.LoadedLang
        Get
            Return (m_LoadedLang)
        End Get
    End Property

    ''' <summary>
    ''' Empties the dictionary and passes itself to ProcessFilter as the target to fill. It then
    ''' records lngDisplay so callers can check LoadedLang and tell whether a reload is needed after
    ''' a language switch.
    ''' </summary>
    Public Sub DB_Load(ByVal lngDisplay As AlleVia.Common.Language) Implements Base.I_CatArray.DB_Load
        Me.Clear()
        Base.DB.DBCat.ProcessFilter(Me.Filter, Me, lngDisplay)
        m_FLoaded = True
        m_LoadedLang = lngDisplay
        RaiseEvent DataChange()
    End Sub
    ''' <summary>Loads in the current interface language.</summary>
    Public Sub DB_Load()
        DB_Load(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language)
    End Sub
    ''' <summary>
    ''' Does the same reload as DB_Load but always passes language 0 and leaves LoadedLang
    ''' unchanged.
    ''' </summary>
    Public Sub onFilterChanged()
        Me.Clear()
        Base.DB.DBCat.ProcessFilter(Me.Filter, Me, 0)
        m_FLoaded = True
        RaiseEvent DataChange()
    End Sub
    ''' <summary>
    ''' Clears the loaded flag before reloading, and onFilterChanged sets it back to True.
    ''' </summary>
    Public Sub Refresh()
        m_FLoaded = False
        onFilterChanged()

    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Dim enumer As New CatDictEnumerator(Me)
        Return (enumer)
    End Function
    ''' <summary>
    ''' Возвращает массив категорий, включенных в текущий набор, CS.FullName(Category.Classification) которых начинаются с заданного префикса
    ''' </summary>
    ''' <param name="CSFullNamePrefix">Префикс полного наименования категорий в классификаторе </param>
    ''' <returns>Массив категорий</returns>
    Public Function GetCatsByCSPrefix(ByVal CSFullNamePrefix As String) As Category()
        ' Asks the database for every category ID whose classifier name starts with the prefix,
        ' then keeps only those loaded in this dictionary, in the order the query returns them.
        Dim AR As New ArrayList
        Dim DT As DataTable = DBCat.GetCatIDs_byCSPrefix(CSFullNamePrefix)
        Dim idcat As Integer
        For Each DR As DataRow In DT.Rows
            ' Reads the category ID from the first column of each result row.
            idcat = CInt(DR(0))
            If Me.Contains(idcat) Then
                AR.Add(Me(idcat))
            End If
        Next
        Return (AR.ToArray(GetType(Category)))
    End Function

End Class


Public Class Cache
    ''' <summary>
    ''' A single shared instance. It is built when the Cache type is first used, and its constructor
    ''' reads the interface language at that moment.
    ''' </summary>
    Shared m_StdProperties As New StdPropsOffline


    Friend Shared dsDocR As New dsDoc.DocDataTable
    ''' <summary>
    ''' Defines the 18 standard properties with consecutive IDs: FILE IDs 1 to 8, CAD IDs 9 to 12,
    ''' VIRTUAL IDs 13 to 16 and so on up to 18. Each enum value v takes the GUID at position v - 1
    ''' of the matching array below.
    ''' </summary>
    Public Class StdPropsOffline
        Inherits PropsDict
        Private StdGUID() As String = New String() _
       {"dd4db4b1c7cb40f687e40bdef24d3811", "5b4e900dd3b740eab212c638d55a5a08", "feca8835c2164adfb0f3c3a63e5eda5a", _
        "e57d4f20f1f64746a064ce2a2897310a", "b858e69c8be14273809d3c24e9bf12b0", "faa0e68c897442f397a1a6c5f8118ee7", _
        "8c10cecfb1384a41b395d231a3989096", "93d467ea101843fba6bae424f54e61af"}

        ' если существующие свойства меняют смысл, то меняются GUID
        Private CAD_GUID() As String = New String() _
            {"30940da9f2174fdd8cffcccb5c98ad16", "771084cc5c7046db8276ff8ae7d0bd55", "ad138acf75534faa829cfc7045890d55", _
        "9b73735a5b0d47d3b44b6a7d67f2bce2"}

        ''' <summary>
        ''' Order must match VIRTUAL_ID values 1 to 6, because the constructor indexes this array by
        ''' v - 1.
        ''' </summary>
        Private VIRTUAL_GUID() As String = New String() _
            {"eacd054e47e743c6849207729f1a6084", "bac3c27361164bcda990f765652e2b5d", "0F7E8F26AE4F4107A57538C45D335F96", _
                "4C8565339BB64cfcAC4E6047E0536959", "5FE8F1C80BCE433aBC5A1A8A314E57AD", "FFD786901A094774A074C725F5494BD5"}
        Public ReadOnly Property FileStartPos() As Integer
            Get
                Return (0)
            End Get
        End Property
        Public ReadOnly Property CadStartPos() As Integer
            Get
                Return (SMAP6.Base.Utils.__CADstart)
            End Get
        End Property
        Public ReadOnly Property VirtualStartPos() As Integer
            Get
                Return (SMAP6.Base.Utils.__VIRTstart)
            End Get
        End Property

        ''' <summary>
        ''' For each property it stores one name per language under "NAME@" plus the language, and
        ''' sets Name to the one for the current interface language. If that language is not in
        ''' LRS.Languages, Name is never set.
        ''' </summary>
        Public Sub New()

            Dim cur_id As Integer = 1, Pd As PropDef, DispName As String
            ' Because FILE properties take IDs 1 to 8 in enum order, a FILE_ID value equals its
            ' property ID. DBCache.IsPropValUniqueFile relies on this.
            For f As FILE_ID = 1 To 8
                Pd = getNew()
                Pd.ID = cur_id
                Pd.SmapType = PROP_CLASS.FILE
                Pd.GUIDProp = StdGUID(f - 1)
                For Each l As AlleVia.Common.Language In AlleVia.Common.LRS.Languages
                    DispName = SMAP6.Base.Utils.GetMulStr(f.ToString, l)
                    Pd.LangStr.Add("NAME@" & l, DispName)
                    If l = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language Then
                        Pd.Name = DispName
                    End If
                Next
                Add(Pd)
                cur_id += 1
            Next
            For c As CAD_ID = 1 To 4
                Pd = getNew()
                Pd.ID = cur_id
                Pd.SmapType = PROP_CLASS.CAD
                Pd.GUIDProp = CAD_GUID(c - 1)
                For Each l As AlleVia.Common.Language In AlleVia.Common.LRS.Languages
                    DispName = SMAP6.Base.Utils.GetMulStr(c.ToString, l)
                    Pd.LangStr.Add("NAME@" & l, DispName)
                    If l = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language Then
                        Pd.Name = DispName
                    End If
                Next
                Add(Pd)
                cur_id += 1
            Next
            For v As VIRTUAL_ID = 1 To 6
                Pd = getNew()
                Pd.ID = cur_id
                Pd.SmapType = PROP_CLASS.VIRTUAL
                Pd.GUIDProp = VIRTUAL_GUID(v - 1)

                For Each l As AlleVia.Common.Language In AlleVia.Common.LRS.Languages
                    DispName = SMAP6.Base.Utils.GetMulStr(v.ToString, l)
                    Pd.LangStr.Add("NAME@" & l, DispName)
                    If l = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language Then
                        Pd.Name = DispName
                    End If
                Next
                ' Only the three date-valued virtual properties get the Time unit class. The
                ' others keep their default unit class.
                Select Case v
                    Case VIRTUAL_ID.Date_Mod, VIRTUAL_ID.Date_Приведения, VIRTUAL_ID.Date_создания
                        Pd.UnitClass = UNIT_CLASS.Time
                End Select
                Add(Pd)
                cur_id += 1
            Next
        End Sub
        ''' <summary>
        ''' Finds cid's position in the CAD server's property name list and offsets it by
        ''' CadStartPos. For example, a cid at index 2 gives 3 + CadStartPos. It returns -1 when cid
        ''' is not in the list.
        ''' </summary>
        Public Function CadID(ByVal cid As CAD_ID) As Integer
            Dim retval As Integer = -1
            Dim l() As CAD_ID = Base.Cad.CadServer.CADMan.GetCAD_PropertyNames
            For i As Integer = 0 To l.Length - 1
                If l(i) = cid Then
                    retval = i + 1 + Cache.StdProperties.CadStartPos
                    Exit For
                End If
            Next
            Return (retval)
        End Function

    End Class


    Public Shared ReadOnly Property StdProperties() As StdPropsOffline
        Get
            Return (m_StdProperties)
        End Get
    End Property

End Class
Public Class DBCache
    ''' <summary>
    ''' Raised only when UseDB actually changes value.
    ''' </summary>
    Shared Event UseDBChanged()
    Protected Shared m_usedb As Boolean = False
    Public Shared Property UseDB() As Boolean
        Get
            Return (m_usedb)
        End Get
        Set(ByVal Value As Boolean)
            ' retval holds the previous value. The setup below runs only on a False to True
            ' change. m_usedb is already True by then, so if TestConn throws, UseDB stays True and
            ' UseDBChanged is not raised.
            Dim retval As Boolean = m_usedb
            m_usedb = Value
            If Value And Not retval Then
                Base.DB.Administrative.TestConn()
                Dim dg As New GUIDS.DataGuide
                Try
                    ' Exceptions from disposing the DataGuide are ignored, so they cannot abort
                    ' enabling the database.
                    dg.Dispose()
                Catch
                End Try

                ' Removing the handler before adding it leaves exactly one subscription, even when
                ' UseDB is switched on several times.
                RemoveHandler Base.Settings.AfterLoadSAC, AddressOf Base.DB.Administrative.OnNewSACLoaded
                AddHandler Base.Settings.AfterLoadSAC, AddressOf Base.DB.Administrative.OnNewSACLoaded
            End If
            If retval <> Value Then
                RaiseEvent UseDBChanged()
            End If
        End Set
    End Property
    Shared m_Properties As PropsDictEvents
    Public Shared ReadOnly Property Properties() As PropsDictEvents
        Get
            If m_Properties Is Nothing Then
                m_Properties = New PropsDictEvents()
            End If
            Return (m_Properties)
        End Get
    End Property
    Shared m_CatProp As CatPropDictEvent
    Public Shared ReadOnly Property CatProp() As CatPropDictEvent
        Get
            If m_CatProp Is Nothing Then
                m_CatProp = New CatPropDictEvent()
            End If
            Return (m_CatProp)
        End Get
    End Property

    Public Shared Function IsPropValUniqueCust(ByVal Name As String, ByVal Value As String, ByVal filepath As String) As Boolean
        Dim idpr As Integer = DBCache.Properties.FindCustom(Name)
        ' FindCustom returns 0 for a name with no custom property, and such a value is treated as
        ' unique.
        If idpr = 0 Then
            Return (True)
        End If
        Return (SMAP6.Base.DB.DBProp.IsPropValUnique(idpr, Value, filepath))
    End Function
    Public Shared Function IsPropValUniqueFile(ByVal FI As FILE_ID, ByVal Value As String, ByVal filepath As String) As Boolean
        ' -1 means no file property, which always counts as unique. Any other FILE_ID is used
        ' directly as the property ID, matching the IDs 1 to 8 given in StdPropsOffline.
        If FI = -1 Then Return (True)
        Return (SMAP6.Base.DB.DBProp.IsPropValUnique(FI, Value, filepath))
    End Function
    Public Shared Function IsPropValUniqueCad(ByVal CI As CAD_ID, ByVal Value As String, ByVal filepath As String) As Boolean
        If CI = -1 Then Return (True)
        ' Turns the CAD enum into a property ID through CadID before querying.
        Return (SMAP6.Base.DB.DBProp.IsPropValUnique(Cache.StdProperties.CadID(CI), Value, filepath))
    End Function

End Class

Namespace Global.dDebug
''' <summary>
''' Keeps per-type instance counters in the grid of a debug form. The row is the class type plus
''' one, for example type 0 uses row 1. Column 1 counts creations and column 2 counts disposals.
''' </summary>
Public Class DebugDisplay
    Private Shared bInit As Boolean = False
    Shared F As New ddDebugForm
    ''' <summary>
    ''' Shows the shared form. Every counter method calls this on its first use.
    ''' </summary>
    Public Shared Sub InitForm()
        F.Show()
        bInit = True
    End Sub
    Public Shared Sub dd_NEW(ByVal typ As ClassType)
        If Not bInit Then
            InitForm()
        End If
        F.flex(typ + 1, 1) = CInt(F.flex(typ + 1, 1)) + 1
        F.Refresh()
    End Sub
    Public Shared Sub dd_Dispose(ByVal typ As ClassType)
        If Not bInit Then
            InitForm()
        End If
        F.flex(typ + 1, 2) = CInt(F.flex(typ + 1, 2)) + 1
        F.Refresh()
    End Sub
    ''' <summary>
    ''' Finalization takes one away from both the creation and disposal counts of the type.
    ''' </summary>
    Public Shared Sub dd_Finalize(ByVal typ As ClassType)
        If Not bInit Then
            InitForm()
        End If
        F.flex(typ + 1, 1) = CInt(F.flex(typ + 1, 1)) - 1
        F.flex(typ + 1, 2) = CInt(F.flex(typ + 1, 2)) - 1
        F.Refresh()
    End Sub

End Class
End Namespace
