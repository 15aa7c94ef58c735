''' <summary>
''' Splits a filtered set of documents into pages and loads one page at a time into a lazily created
''' MultiDocArray. A filter update, or DB_LoadWithFilter, runs onFilterChanged: it clears the pager,
''' builds a filter temp table and a sort temp table through the database layer, then sets Page to
''' StartPage. The Page setter turns the page number into a row offset and count, calls pg_LoadPage
''' and raises DataChange, PageChanged and the first/last page events. Count takes a nonzero value
''' only while _DuringLoad is True, and PageCount is derived from Count and DocPerPage. The temp
''' table names are shared state that clear and Dispose drop.
''' </summary>
Public Class Pager
    Implements SMAP6.Base.I_Pager
    Implements SMAP6.Base.I_Reportable
    Implements SMAP6.Base.I_Filtrable

    Implements SMAP6.Base.I_DocEnumerable
    Implements System.IDisposable

#Region "Page manipulation"

    ''' <summary>
    ''' Set to False when a reload starts and to True only after both temp table names come back
    ''' non-empty.
    ''' </summary>
    Friend Loaded As Boolean = False

    ''' <summary>
    ''' Names of database temp tables; an empty string means no table is held.
    ''' </summary>
    Private _TempTableFilter As String = ""
    Private _TempTableSort As String = ""

    Private _is_disposed As Boolean

#Region " IDisposable Support "

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Drops the temp tables and detaches from the filter, so later filter updates no longer
        ' reload this pager.
        deleteTempTbls()
        If m_Filter IsNot Nothing Then
            RemoveHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
        End If
        _is_disposed = True
    End Sub

#End Region

    Public Event OnFirstPage() Implements Base.I_Pager.OnFirstPage
    Public Event OnLastPage() Implements Base.I_Pager.OnLastPage
    Public Event PageChanged() Implements Base.I_Pager.PageChanged

    ''' <summary>
    ''' Requested start page; the StartPage getter caps it at PageCount.
    ''' </summary>
    Dim m_StartPage As Integer = 1

    Dim m_PagerType As Base.I_Pager.PagerSortType
    Public Property PagerType() As Base.I_Pager.PagerSortType Implements Base.I_Pager.PagerType
        Get
            Return m_PagerType
        End Get
        Set(ByVal Value As Base.I_Pager.PagerSortType)
            If Value <> m_PagerType Then
                m_PagerType = Value
            End If
        End Set
    End Property

    Dim m_Data As MultiDocArray
    Public ReadOnly Property Data() As Base.I_SMAPDocArray
        Get
            ' Created on first use; its DataChange is forwarded as this pager's DataChange.
            If m_Data Is Nothing Then
                m_Data = New MultiDocArray(True)
                AddHandler m_Data.DataChange, AddressOf on_m_dataChanged
            End If
            Return m_Data
        End Get
    End Property
    Protected Sub on_m_dataChanged()
        RaiseEvent DataChange()
    End Sub

    Friend m_Count As Integer
    Public Property Count() As Integer Implements Base.I_Pager.Count
        Get
            Return m_Count
        End Get
        Set(ByVal Value As Integer)
            ' Zero is always accepted and resets PageCount to 0. A nonzero value is accepted only
            ' during a load, and PageCount is rounded up: Count 25 with DocPerPage 10 gives 25 \
            ' 10 = 2 with remainder 5, so 3 pages.
            If Value = 0 Then
                m_Count = Value
                Me.PageCount = 0
            ElseIf _DuringLoad Then
                m_Count = Value
                If Me.m_DocPerPage = 0 Then Throw New Exception("DocPerPage property cannot be zero")
                Me.PageCount = m_Count \ m_DocPerPage
                If m_Count Mod m_DocPerPage > 0 Then PageCount += 1
            Else
                Throw New Exception("Cannot change COUNT property ")
            End If

        End Set
    End Property

    Dim m_DocPerPage As Integer
    Public Property DocPerPage() As Integer Implements Base.I_Pager.DocPerPage
        Get
            Return m_DocPerPage
        End Get
        Set(ByVal Value As Integer)

            ' The value is stored even when Count or the value is zero, but PageCount is then left
            ' as it was.
            m_DocPerPage = Value
            If Count <= 0 Then Exit Property
            If Value = 0 Then Exit Property
            'Compute the new number of pages
            Me.PageCount = m_Count \ m_DocPerPage
            If m_Count Mod m_DocPerPage > 0 Then PageCount += 1

        End Set
    End Property

    ''' <summary>Charge la première page</summary>
    Public Sub FirstPage() Implements Base.I_Pager.FirstPage
        Page = 1
    End Sub
    ''' <summary>Charge la dernière page</summary>
    Public Sub LastPage() Implements Base.I_Pager.LastPage
        Page = PageCount
    End Sub
    Public Sub NextPage() Implements Base.I_Pager.NextPage
        Try
            ' Going past either end makes the Page setter throw before m_Page changes, so the
            ' current page stays loaded.
            Page += 1
        Catch ex As ArgumentException
            'silently discard it
        End Try
    End Sub
    Public Sub PrevPage() Implements Base.I_Pager.PrevPage
        Try
            Page -= 1
        Catch ex As ArgumentException
            'silently discard it
        End Try
    End Sub

    Dim m_Page As Integer
    Public Property Page() As Integer Implements Base.I_Pager.Page
        Get
            Return m_Page
        End Get
        Set(ByVal Value As Integer)
            ' With no documents, the page becomes 0 without a database call, and all three events
            ' fire, so listeners see an empty page that is both first and last.
            If Count = 0 Then
                m_Page = 0
                RaiseEvent OnFirstPage()
                RaiseEvent OnLastPage()
                RaiseEvent DataChange()
                Exit Property
            End If

            ' Range checks come before any state change, so a rejected value leaves the current
            ' page and data intact.
            If Value > PageCount Then Throw New ArgumentException("Page number cannot exceed number of pages")
            If Value < 1 Then Throw New ArgumentException("Page number cannot be lower than 1")
            m_Page = Value

            Dim startP As Integer

            Data.Clear()

            ' A descending sort reads the sort table from its end. With Count 25 and DocPerPage
            ' 10, page 1 gives offset 15 with 10 rows. Page 3 gives 25 - 30 = -5, so it reads 10 +
            ' (-5) = 5 rows from offset 0.
            If SortByID_Prop IsNot Nothing Or SortBYDOC <> -1 Then

                If Not SortOrderASC Then
                    startP = Count - (m_Page * Me.m_DocPerPage)
                    Dim nbr As Integer
                    If startP < 1 Then
                        'this happens for the last page - <m_DocPerPage> minus the deficit
                        nbr = Me.m_DocPerPage + startP
                        startP = 0
                    Else
                        'normal, redish DocPerPage
                        nbr = Me.m_DocPerPage
                    End If
                    Base.DB.DBDoc.pg_LoadPage(Me, Me._TempTableSort, startP, nbr)

                Else
                    ' An ascending sort, and the unsorted case below, use offset (page - 1) *
                    ' DocPerPage, e.g. page 3 starts at row 20.
                    startP = (m_Page - 1) * Me.m_DocPerPage
                    Base.DB.DBDoc.pg_LoadPage(Me, Me._TempTableSort, startP, Me.m_DocPerPage)
                End If

            Else
                startP = (m_Page - 1) * Me.m_DocPerPage
                Base.DB.DBDoc.pg_LoadPage(Me, Me._TempTableSort, startP, Me.m_DocPerPage)
            End If

            RaiseEvent DataChange()
            RaiseEvent PageChanged()
            ' When there is only one page, both OnFirstPage and OnLastPage fire.
            If Value = 1 Then RaiseEvent OnFirstPage()
            If Value = PageCount Then RaiseEvent OnLastPage()

            ' Reached only after a successful load; onFilterChanged resets it to False before
            ' loading.
            _PageLoaded = True
        End Set
    End Property

    Dim m_PageCount As Integer
    Public Property PageCount() As Integer Implements Base.I_Pager.PageCount
        Get
            Return m_PageCount
        End Get
        Set(ByVal Value As Integer)
            m_PageCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets DocPerPage to be equal to the Count property and sets Page to 1, effectively loading the entire DB in document array
    ''' </summary>
    Public Sub LoadAllPages() Implements Base.I_Pager.LoadAllPages
        If Me.Count = 0 Then Exit Sub
        ' DocPerPage equal to Count makes PageCount 1, so page 1 holds every row.
        Me.DocPerPage = Count
        Me.Page = 1
    End Sub

    Public Event DataChange() Implements Base.I_Reportable.DataChange

    ''' <summary>
    ''' Fills the passed DataTable with current page's data 
    ''' </summary>
    ''' <param name="DT">DataTable to process</param>
    ''' <param name="Pfilter">Properties filter to apply, <code>Nothing</code> if none</param>
    ''' <param name="units">Whether to show PROP(UNIT) columns</param>
    Friend Sub Fill(ByRef DT As System.Data.DataTable, ByVal Pfilter As Base.PropertyIDList, ByVal Dfilter As Base.DocAttribList, ByVal FilterChanged As Boolean, ByVal units As Boolean, ByVal RemoveC As Boolean, ByVal SortCOl As Integer) Implements Base.I_Reportable.Fill
        ' Only the documents of the currently loaded page are written to the table.
        CType(Data, MultiDocArray).Fill(DT, Pfilter, Dfilter, FilterChanged, units, RemoveC, SortCOl)
    End Sub
#End Region

#Region "Pager-specific DBFilter-plugged functions and properties"

    Friend Sub DB_LoadWithFilter() Implements Base.I_Filtrable.DB_LoadWithFilter
        ' Runs the same reload path as a filter update.
        Me.onFilterChanged()
    End Sub

    Dim m_Filter As Base.DBFilter
    Public Property Filter() As Base.DBFilter Implements Base.I_Filtrable.Filter
        Get
            If m_Filter Is Nothing Then
                m_Filter = New Base.DBFilter
                ' A filter created here is already wired, so its first update triggers a reload.
                AddHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
            End If
            Return m_Filter
        End Get
        Set(ByVal Value As Base.DBFilter)
            If m_Filter IsNot Nothing Then
                ' Detaches from the old filter first, so it can no longer trigger reloads of this
                ' pager.
                RemoveHandler m_Filter.AfterUpdate, AddressOf onFilterChanged
            End If
            m_Filter = Nothing
            m_Filter = Value

            AddHandler m_Filter.AfterUpdate, AddressOf onFilterChanged

        End Set
    End Property

    ''' <summary>Updates by filter the pager's Count and PageCount and sets Page to StartPage
    ''' <br />Is raised by a Base.DBFilter.AfterUpdate event of the <code>Filter</code> property</summary>
    Public Sub onFilterChanged()
        ' Clearing drops the previous temp tables and resets Count and PageCount to zero.
        clear()

        ' Count accepts a nonzero value only while this flag is set, so the flag stays on across
        ' both database calls.
        _DuringLoad = True
        Me.Loaded = False

        _TempTableFilter = Base.DB.DBDoc.ProcessFilter(Me.Filter)
        ' An empty name ends the reload early, leaving Loaded False and _DuringLoad still True.
        If _TempTableFilter = "" Then Exit Sub

        Me._TempTableSort = Base.DB.DBDoc.Loadpager(Me, _TempTableFilter)
        If _TempTableSort = "" Then Exit Sub

        Me.Loaded = True
        _PageLoaded = False
        _DuringLoad = False

        ' StartPage is capped at PageCount; if no documents matched, the setter takes its empty
        ' branch.
        Page = StartPage
    End Sub


#End Region

#Region " Sorting specific "

    ''' <summary>
    ''' Consulted by the Page setter only when SortBYDOC or SortByID_Prop is set.
    ''' </summary>
    Friend m_SortOrderAsc As Boolean
    Public Property SortOrderASC() As Boolean
        Set(ByVal Value As Boolean)
            m_SortOrderAsc = Value
        End Set
        Get
            Return m_SortOrderAsc
        End Get
    End Property

    ''' <summary>
    ''' -1 means no attribute sort; setting it clears SortByID_Prop, so at most one sort is active.
    ''' </summary>
    Dim m_SortDocAtt As Base.DOCATTRIB = -1
    Public Property SortBYDOC() As Base.DOCATTRIB
        Get
            Return m_SortDocAtt
        End Get
        Set(ByVal Value As Base.DOCATTRIB)
            m_SortIDP = Nothing
            m_SortDocAtt = Value
            ' A FILEPATH sort is stored as a FILE_NAME sort.
            If Value = Base.DOCATTRIB.FILEPATH Then m_SortDocAtt = Base.DOCATTRIB.FILE_NAME
        End Set
    End Property
    Dim m_SortIDP As Base.PagerSortIDInfo = Nothing
    Public Property SortByID_Prop() As Base.PagerSortIDInfo
        Get
            Return m_SortIDP
        End Get
        Set(ByVal Value As Base.PagerSortIDInfo)
            ' Setting a property sort resets the attribute sort to -1.
            m_SortDocAtt = -1
            m_SortIDP = Value
        End Set
    End Property

    Public Sub EventRememberStart()
        ' Delegated to the data array; pair each start call with EventRememberEnd.
        CType(Data, MultiDocArray).EventRememberStart()
    End Sub
    Public Sub EventRememberEnd()
        CType(Data, MultiDocArray).EventRememberEnd()
    End Sub


#End Region


#Region " SMAPPER specific "
    Public Sub clear() Implements Base.I_Pager.clear
        ' Drops the temp tables, empties the loaded page and sets Count to 0, which also sets
        ' PageCount to 0; _DuringLoad ends False.
        deleteTempTbls()

        Me.Data.Clear()
        _DuringLoad = True
        Count = 0
        _DuringLoad = False
    End Sub

    Public Property StartPage() As Integer Implements Base.I_Pager.StartPage
        Get
            'stores ther start page property  when the user wants to start loading smapper from a certain page
            'if it's empty, returns 1
            If m_StartPage > PageCount Then
                ' With PageCount 0 this returns 0, even though m_StartPage defaults to 1.
                Return PageCount
            Else
                Return m_StartPage

            End If
        End Get
        Set(ByVal Value As Integer)
            m_StartPage = Value
        End Set
    End Property
    Friend _PageLoaded As Boolean = False
    Friend _DuringLoad As Boolean = False
    Private Sub deleteTempTbls()
        If Not _TempTableFilter = "" Then
            Base.DB.Administrative.DropTempTable(_TempTableFilter)
        End If
        ' The sort table is dropped only when its name differs from the filter table's, so the
        ' same table is never dropped twice.
        If Not _TempTableSort = "" And Not _TempTableFilter = _TempTableSort Then
            Base.DB.Administrative.DropTempTable(_TempTableSort)
        End If
    End Sub


#End Region

#Region "Accessories"
    Default Public ReadOnly Property Item(ByVal id As Integer) As Base.I_Document Implements Base.I_DocEnumerable.Item
        Get
            ' Looks up only documents of the currently loaded page.
            Return CType(Data, Base.I_DocEnumerable).Item(id)
        End Get
    End Property


    ''' <summary>
    ''' returns the SMAPPER document with the specified file path
    ''' </summary>
    ''' <param name="Filepath">the full path of the file</param>
    Default Public ReadOnly Property Item(ByVal Filepath As String) As Base.I_Document Implements Base.I_DocEnumerable.Item
        Get
            Return CType(Data, Base.I_DocEnumerable).Item(Filepath)
        End Get
    End Property


    Public Function GetEnumerator() As System.Collections.IEnumerator Implements Base.I_DocEnumerable.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
        ' Enumerates only the currently loaded page, not every document that matched the filter.
        Return CType(Data, System.Collections.IEnumerable).GetEnumerator
    End Function

#End Region


End Class
