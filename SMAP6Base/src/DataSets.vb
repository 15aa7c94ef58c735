' Typed data sets of the SMAP data base that its callers read by column name (a text column
' without a value reads as "").

''' <summary>The part every typed table of the SMAP data sets shares: its rows by index, their count and their type.</summary>
Public MustInherit Class TypedTable(Of TRow As DataRow)
    Inherits TypedTableBase(Of TRow)

    ''' <summary>
    ''' Casts the row at that position to TRow; the cast holds because each derived table overrides
    ''' NewRowFromBuilder to build TRow rows, and an index outside 0 to Count - 1 throws from Rows.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As TRow
        Get
            Return CType(Rows(index), TRow)
        End Get
    End Property
    ''' <summary>
    ''' Counts every entry in Rows, including rows that were deleted but whose deletion has not yet
    ''' been accepted.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Rows.Count
        End Get
    End Property
    ''' <summary>
    ''' Tells DataTable which row class this table holds; it must match the class that the derived
    ''' table's NewRowFromBuilder returns.
    ''' </summary>
    Protected Overrides Function GetRowType() As Type
        Return GetType(TRow)
    End Function
End Class

''' <summary>A document record; the column index of each attribute is its DOCATTRIB value.</summary>
Partial Public Class dsDoc
    Inherits DataSet
    ''' <summary>
    ''' Shortcut to this set's "Doc" table, bound by InitVars; it stays Nothing until InitVars has
    ''' run.
    ''' </summary>
    Public Doc As DocDataTable

    Public Sub New()
        MyBase.New("dsDoc")
        ' The table must be added before InitVars, which finds it by the name "Doc"; in the other
        ' order Doc would stay Nothing.
        Tables.Add(New DocDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Doc = CType(Tables("Doc"), DocDataTable)
    End Sub

    ''' <summary>
    ''' The base clone copies the structure without any rows, and InitVars then binds the copy's Doc
    ''' field to the copy's own "Doc" table rather than leaving it unset.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As dsDoc = CType(MyBase.Clone(), dsDoc)
        c.InitVars()
        Return c
    End Function

    Partial Public Class DocDataTable
        Inherits TypedTable(Of DocRow)

        ''' <summary>
        ''' Each column gets a default, so a new row reads back without nulls, except
        ''' SourceFilepath, which has none and starts as DBNull. For example, NewDocRow() gives
        ''' id_doc = -1, Revision = 0 and origDoc = "#", while SourceFilepath reads "" and
        ''' IsSourceFilepathNull returns True.
        ''' </summary>
        Public Sub New()
            ' The name must be "Doc", because dsDoc.InitVars looks the table up by that name.
            TableName = "Doc"
            Columns.Add("Filepath", GetType(String)).DefaultValue = ""
            Columns.Add("PartName", GetType(String)).DefaultValue = ""
            Columns.Add("aGUID", GetType(String)).DefaultValue = "00000000000000000000000000000000"
            Columns.Add("SourceFilepath", GetType(String))
            Columns.Add("Revision", GetType(Integer)).DefaultValue = 0
            Columns.Add("Version", GetType(Integer)).DefaultValue = 0
            Columns.Add("StatusID", GetType(Integer)).DefaultValue = 0
            Columns.Add("Priority", GetType(Integer)).DefaultValue = 0
            Columns.Add("id_cat", GetType(Integer)).DefaultValue = -1
            Columns.Add("id_doc", GetType(Integer)).DefaultValue = -1
            Columns.Add("VariantID", GetType(Integer)).DefaultValue = -1
            Columns.Add("origDoc", GetType(String)).DefaultValue = "#"
            Columns.Add("parentDoc", GetType(String)).DefaultValue = "#"
            Columns.Add("LinkFN", GetType(String)).DefaultValue = "#"
            Columns.Add("LasRev", GetType(Integer)).DefaultValue = 0
            Columns.Add("m_state", GetType(Integer)).DefaultValue = 0
        End Sub

        ''' <summary>
        ''' The new row takes the column defaults but is not yet in the table; the caller must add
        ''' it with Rows.Add.
        ''' </summary>
        Public Function NewDocRow() As DocRow
            Return CType(NewRow(), DocRow)
        End Function
        ''' <summary>
        ''' DataTable calls this for every row it creates, so every row of this table is a DocRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DocRow(builder)
        End Function
    End Class

    Partial Public Class DocRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Filepath() As String
            Get
                ' A null string column reads as "", so a null and an empty text look alike here;
                ' IsSourceFilepathNull tells them apart for SourceFilepath.
                If IsNull("Filepath") Then Return ""
                Return CType(Me("Filepath"), String)
            End Get
            Set(ByVal value As String)
                Me("Filepath") = value
            End Set
        End Property
        Public Property PartName() As String
            Get
                If IsNull("PartName") Then Return ""
                Return CType(Me("PartName"), String)
            End Get
            Set(ByVal value As String)
                Me("PartName") = value
            End Set
        End Property
        Public Property aGUID() As String
            Get
                If IsNull("aGUID") Then Return ""
                Return CType(Me("aGUID"), String)
            End Get
            Set(ByVal value As String)
                Me("aGUID") = value
            End Set
        End Property
        Public Property SourceFilepath() As String
            Get
                If IsNull("SourceFilepath") Then Return ""
                Return CType(Me("SourceFilepath"), String)
            End Get
            Set(ByVal value As String)
                Me("SourceFilepath") = value
            End Set
        End Property
        Public Property Revision() As Integer
            Get
                ' Integer getters have no null check, so a DBNull stored in the column makes CType
                ' throw InvalidCastException; a new row avoids this only through the column
                ' default.
                Return CType(Me("Revision"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Revision") = value
            End Set
        End Property
        Public Property Version() As Integer
            Get
                Return CType(Me("Version"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Version") = value
            End Set
        End Property
        Public Property StatusID() As Integer
            Get
                Return CType(Me("StatusID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("StatusID") = value
            End Set
        End Property
        Public Property Priority() As Integer
            Get
                Return CType(Me("Priority"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Priority") = value
            End Set
        End Property
        Public Property id_cat() As Integer
            Get
                Return CType(Me("id_cat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_cat") = value
            End Set
        End Property
        Public Property id_doc() As Integer
            Get
                Return CType(Me("id_doc"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_doc") = value
            End Set
        End Property
        Public Property VariantID() As Integer
            Get
                Return CType(Me("VariantID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("VariantID") = value
            End Set
        End Property
        Public Property origDoc() As String
            Get
                If IsNull("origDoc") Then Return ""
                Return CType(Me("origDoc"), String)
            End Get
            Set(ByVal value As String)
                Me("origDoc") = value
            End Set
        End Property
        Public Property parentDoc() As String
            Get
                If IsNull("parentDoc") Then Return ""
                Return CType(Me("parentDoc"), String)
            End Get
            Set(ByVal value As String)
                Me("parentDoc") = value
            End Set
        End Property
        Public Property LinkFN() As String
            Get
                If IsNull("LinkFN") Then Return ""
                Return CType(Me("LinkFN"), String)
            End Get
            Set(ByVal value As String)
                Me("LinkFN") = value
            End Set
        End Property
        Public Property LasRev() As Integer
            Get
                Return CType(Me("LasRev"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LasRev") = value
            End Set
        End Property
        Public Property m_state() As Integer
            Get
                Return CType(Me("m_state"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("m_state") = value
            End Set
        End Property
        ''' <summary>
        ''' Needed because the SourceFilepath getter returns "" for both DBNull and an empty string;
        ''' this is True only for DBNull.
        ''' </summary>
        Public Function IsSourceFilepathNull() As Boolean
            Return IsNull("SourceFilepath")
        End Function
    End Class
End Class

''' <summary>The names of the priorities, one row per priority and language.</summary>
Partial Public Class dsPrior
    Inherits DataSet
    ''' <summary>
    ''' Shortcut to this set's "Priority" table, bound by InitVars and Nothing until it has run.
    ''' </summary>
    Public Priority As PriorityDataTable

    Public Sub New()
        MyBase.New("dsPrior")
        ' Added before InitVars, which finds the table by the name "Priority".
        Tables.Add(New PriorityDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Priority = CType(Tables("Priority"), PriorityDataTable)
    End Sub

    ''' <summary>
    ''' The copy holds the schema, including the primary key, but no rows; InitVars binds its
    ''' Priority field to the copy's own table.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As dsPrior = CType(MyBase.Clone(), dsPrior)
        c.InitVars()
        Return c
    End Function

    Partial Public Class PriorityDataTable
        Inherits TypedTable(Of PriorityRow)

        Public Sub New()
            TableName = "Priority"
            ' No defaults are set here, so a new row starts with all three columns DBNull and
            ' needs id and id_lang before it can be added.
            Columns.Add("id", GetType(Integer))
            Columns.Add("id_lang", GetType(Integer))
            Columns.Add("priority", GetType(String))
            ' The composite key allows one row per pair of id and id_lang and makes both columns
            ' non-null. Adding a second row with id 2 and id_lang 1 throws ConstraintException,
            ' while id 2 with id_lang 3 is accepted.
            PrimaryKey = New DataColumn() {Columns("id"), Columns("id_lang")}
        End Sub

        ''' <summary>
        ''' Looks the row up through the primary key, so the values must come in key order, id first
        ''' and id_lang second. It returns Nothing when no row has that pair.
        ''' </summary>
        Public Function FindByidid_lang(ByVal id As Integer, ByVal id_lang As Integer) As PriorityRow
            Return CType(Rows.Find(New Object() {id, id_lang}), PriorityRow)
        End Function
        ''' <summary>
        ''' Makes every row this table creates a PriorityRow, which is the type TypedTable's
        ''' GetRowType and indexer expect.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PriorityRow(builder)
        End Function
    End Class

    Partial Public Class PriorityRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property id() As Integer
            Get
                ' No null check, so reading this before a value is set throws InvalidCastException
                ' from CType; once the row is in the table, the key has made the column non-null.
                Return CType(Me("id"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property id_lang() As Integer
            Get
                Return CType(Me("id_lang"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_lang") = value
            End Set
        End Property
        Public Property priority() As String
            Get
                ' A missing priority name reads as "", so callers cannot tell an unnamed priority
                ' from an empty name.
                If IsNull("priority") Then Return ""
                Return CType(Me("priority"), String)
            End Get
            Set(ByVal value As String)
                Me("priority") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The connection-point data of a category (filled by the data base layer).</summary>
Public Class CSSet
    Inherits DataSet
End Class
