''' <summary>
''' The data of a PartFinder window: the categories of the data base, the parts of the chosen
''' category with their values, the filter on those values and the GUID filter.
''' </summary>
Public Class PFCore

    ''' <summary>The licence the program started with, handed over before a window is made; its SMAP folder holds the settings.</summary>
    Public Shared Property License() As LicenseClient

    ''' <summary>The data base document of a part read from a file (by its GUID and version); Nothing when there is none.</summary>
    Public Shared Function FindDocument(ByVal doc As StdDocument) As DBDocument
        If doc Is Nothing Then Return Nothing
        Dim id As Integer = DB.DBDoc.Get_DocID_By_GUIDVer(doc.GUIDVer)
        If id <= 0 Then Return Nothing
        Return New StdDocument(id)
    End Function

    Friend ReadOnly Categories As New TableReportCat
    Private ReadOnly m_Cats As New CatDict
    ''' <summary>The parts of the chosen category; the rows left out by the GUID filter have visible False.</summary>
    Friend WithEvents Parts As New TableReport
    Private m_Cat As New Category
    Private m_CatList As New CatListID
    Private m_GUIDFilter As String()
    ''' <summary>The GUIDs the GUID filter selects; Nothing while there is no filter.</summary>
    Private m_GUIDs As HashSet(Of String)

    ''' <summary>The list of parts was filled anew.</summary>
    Friend Event PartsChanged()

    Public Sub New()
        Parts.DAfilter.Add(DOCATTRIB.PARTNAME)
        ' An empty list has the columns too.
        ShowCategory(0)
    End Sub

    Friend Property DocGUIDFilter() As String()
        Get
            Return m_GUIDFilter
        End Get
        Set(ByVal value As String())
            m_GUIDFilter = value
        End Set
    End Property

    ''' <summary>
    ''' Connects to the data base of the settings in the licence's SMAP folder (once) and loads the
    ''' categories; False, with the reason shown, when the settings can't be used.
    ''' </summary>
    Friend Function LoadCategories() As Boolean
        If Categories.DataSource IsNot Nothing Then Return True
        If Not DBCache.UseDB Then
            Dim res As Settings.LOAD_SETTINGS_RESULT = Settings.LoadSettings(License, False, LIC_PRODUCTS.LP_PM_GENERAL)
            If res <> Settings.LOAD_SETTINGS_RESULT.OK Then
                SharedLogBase.Log(String.Format("The SMAP settings in '{0}' can't be used ({1}).", If(License Is Nothing, Settings.SMAPFolder, License.SMAPFolder), res), MsgBoxStyle.Exclamation)
                Return False
            End If
            DBCache.UseDB = True
        End If
        m_Cats.DB_Load(Singleton(Of LRS).Instance.Language)
        Categories.DataSource = m_Cats
        Return True
    End Function

    ''' <summary>Lists the parts of a category (0: none) with the values of its characteristics.</summary>
    Friend Sub ShowCategory(ByVal id_cat As Integer)
        m_Cat = New Category
        m_CatList = New CatListID
        m_CatList.Add(id_cat)
        Parts.Pfilter.Clear()
        If id_cat > 0 Then
            m_Cat.DB_Load(id_cat)
            Parts.Pfilter.AddFrom(DBCache.CatProp.FindByID_CAT(id_cat))
        End If
        Parts.DataSource = m_Cat
    End Sub

    ''' <summary>
    ''' Lists the parts of the shown category whose value of the property compares (a text of
    ''' ComparationClass) with the value given in the property's units; the data base selects them.
    ''' </summary>
    Friend Sub FilterParts(ByVal id_prop As Integer, ByVal comparator As String, ByVal value As String)
        Dim p As I_Property = DBCache.Properties(id_prop)
        Dim u As UNIT = UNIT.none
        If DBCache.CatProp.Contains(m_Cat.ID, id_prop) Then
            Dim sp As I_SMAPProperty = DBCache.CatProp(m_Cat.ID, id_prop)
            p = sp
            u = sp.Unit
        End If
        Dim val As Object = UnitMan.ValueFromStringAndUnit(value, p.UnitClass, u)
        ' Dates compare as UTC file times, as the query reports pass them.
        If TypeOf val Is Date Then val = CDate(val).ToFileTimeUtc
        Dim term As New CNFFilterTerm(m_CatList)
        term.Add(New FilterClauseID(id_prop, p.SmapType, ComparationClass.FromString(comparator), val))
        m_Cat.Filter.Term = term
    End Sub

    ''' <summary>The document of a row of Parts.</summary>
    Friend Function GetDocument(ByVal id_doc As Integer) As DBDocument
        Return TryCast(m_Cat(id_doc), DBDocument)
    End Function

    ''' <summary>Runs the DocGUIDFilter statements and limits the list to the GUIDs they select (no statement: no limit).</summary>
    Public Sub EvalDocByFilter()
        If m_GUIDFilter Is Nothing OrElse m_GUIDFilter.Length = 0 Then
            m_GUIDs = Nothing
        Else
            m_GUIDs = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each sql As String In m_GUIDFilter
                Dim dt As DataTable = Nothing
                If DB.Administrative.RunSQLQuery(sql, dt) Then
                    For Each r As DataRow In dt.Rows
                        m_GUIDs.Add(CStr(r("aGUID")))
                    Next
                End If
            Next
        End If
        Parts_ReportDataChanged(Nothing)
    End Sub

    Private Sub Parts_ReportDataChanged(ByVal Data As Object) Handles Parts.ReportDataChanged
        For Each r As DataRow In Parts.Data.Rows
            Dim doc As DBDocument = GetDocument(CInt(r("id_doc")))
            r("visible") = m_GUIDs Is Nothing OrElse (doc IsNot Nothing AndAlso m_GUIDs.Contains(doc.GUIDVer.GUID))
        Next
        Parts.Data.AcceptChanges()
        RaiseEvent PartsChanged()
    End Sub
End Class
