Imports SMAP6.Base

''' <summary>
''' The tables the editor's grids show: the file properties, the characteristics, and the
''' attributes of the bolted connection and of the piping. Each is keyed by _idProp; the columns
''' whose names hold "_" stay hidden in the grids.
''' </summary>
Partial Public Class EditDataSet
    Inherits DataSet
    Public FileProps As FilePropsDataTable
    Public Chars As CharsDataTable
    Public BC As BCDataTable
    Public Piping As PipingDataTable

    Public Sub New()
        MyBase.New("EditDataSet")
        Tables.Add(New FilePropsDataTable)
        Tables.Add(New CharsDataTable)
        Tables.Add(New BCDataTable("BC"))
        Tables.Add(New PipingDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        ' InitVars binds each field by looking up its table name, so the names set in the four
        ' table constructors ("FileProps", "Chars", "BC", "Piping") must match these strings. A
        ' name that matches no table leaves that field Nothing.
        FileProps = CType(Tables("FileProps"), FilePropsDataTable)
        Chars = CType(Tables("Chars"), CharsDataTable)
        BC = CType(Tables("BC"), BCDataTable)
        Piping = CType(Tables("Piping"), PipingDataTable)
    End Sub

    ''' <summary>
    ''' MyBase.Clone copies only the structure of the set. InitVars then points the four fields at
    ''' the clone's own tables, so code that uses the clone's fields does not reach the original's
    ''' tables.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As EditDataSet = CType(MyBase.Clone(), EditDataSet)
        c.InitVars()
        Return c
    End Function

    ''' <summary>A row of the tables; its text columns read "" while they hold no value.</summary>
    Public MustInherit Class EditRow
        Inherits DataRow
        ''' <summary>
        ''' Rows are never built directly. Each table's NewRowFromBuilder creates them with the
        ''' builder the DataTable supplies.
        ''' </summary>
        Protected Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' _idProp has no default value, so a new row holds DBNull here until it is set. Reading it
        ''' before then makes CInt throw. As the primary key it must be set, and unique, before the
        ''' row is added to its table.
        ''' </summary>
        Public Property _idProp() As Integer
            Get
                Return CInt(Me("_idProp"))
            End Get
            Set(ByVal value As Integer)
                Me("_idProp") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                Return Text("strName")
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
        ''' <summary>
        ''' Maps DBNull to "", so the text properties never return a null value. A column name that
        ''' the row's table lacks throws from IsNull.
        ''' </summary>
        Protected Function Text(ByVal col As String) As String
            If IsNull(col) Then Return ""
            Return CStr(Me(col))
        End Function
    End Class

    Partial Public Class FilePropsDataTable
        Inherits TypedTable(Of FilePropsRow)

        ''' <summary>
        ''' The default values fill in any column that a row created through NewRow, or a row added
        ''' without that value, leaves unset. _idProp gets no default because it is the key.
        ''' </summary>
        Public Sub New()
            TableName = "FileProps"
            Columns.Add("_idProp", GetType(Integer))
            Columns.Add("_nPropClass", GetType(Integer)).DefaultValue = 0
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            Columns.Add("strValue", GetType(String)).DefaultValue = ""
            Columns.Add("_nSort", GetType(Integer)).DefaultValue = 0
            PrimaryKey = New DataColumn() {Columns("_idProp")}
        End Sub

        ''' <summary>
        ''' NewRow goes through the overridden NewRowFromBuilder, so the cast holds. The row stays
        ''' detached until it is passed to AddFilePropsRow.
        ''' </summary>
        Public Function NewFilePropsRow() As FilePropsRow
            Return CType(NewRow(), FilePropsRow)
        End Function
        Public Sub AddFilePropsRow(ByVal row As FilePropsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Rows.Add assigns values by column position, so the argument order must match the column
        ''' order in the constructor. Adding an _idProp that already exists throws.
        ''' </summary>
        Public Function AddFilePropsRow(ByVal _idProp As Integer, ByVal _nPropClass As Integer, ByVal strName As String, ByVal strValue As String, ByVal _nSort As Integer) As FilePropsRow
            Return CType(Rows.Add(_idProp, _nPropClass, strName, strValue, _nSort), FilePropsRow)
        End Function
        ''' <summary>
        ''' Rows.Find searches the primary key and returns Nothing when no row has that _idProp, so
        ''' callers must check for Nothing.
        ''' </summary>
        Public Function FindBy_idProp(ByVal _idProp As Integer) As FilePropsRow
            Return CType(Rows.Find(_idProp), FilePropsRow)
        End Function
        ''' <summary>
        ''' Makes every row of this table a FilePropsRow. Without this override, the CType casts in
        ''' the methods above would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New FilePropsRow(builder)
        End Function
    End Class

    Partial Public Class FilePropsRow
        Inherits EditRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property _nPropClass() As Integer
            Get
                Return CInt(Me("_nPropClass"))
            End Get
            Set(ByVal value As Integer)
                Me("_nPropClass") = value
            End Set
        End Property
        Public Property strValue() As String
            Get
                Return Text("strValue")
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property
        Public Property _nSort() As Integer
            Get
                Return CInt(Me("_nSort"))
            End Get
            Set(ByVal value As Integer)
                Me("_nSort") = value
            End Set
        End Property
    End Class

    ''' <summary>The characteristics; the name is the first column the grid shows (column 1), as AddChar edits it.</summary>
    Partial Public Class CharsDataTable
        Inherits TypedTable(Of CharsRow)

        Public Sub New()
            TableName = "Chars"
            Columns.Add("_idProp", GetType(Integer))
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            ' strConst and strDefault hold Booleans despite their prefix. A new row starts with
            ' strConst True and strDefault False.
            Columns.Add("strConst", GetType(Boolean)).DefaultValue = True
            Columns.Add("strValueVariable", GetType(String)).DefaultValue = ""
            Columns.Add("strUnitClass", GetType(String)).DefaultValue = ""
            Columns.Add("strUnit", GetType(String)).DefaultValue = ""
            Columns.Add("strDefault", GetType(Boolean)).DefaultValue = False
            Columns.Add("_nPropClass", GetType(Integer)).DefaultValue = 0
            Columns.Add("_nSort", GetType(Integer)).DefaultValue = 0
            ' _nEdited, like _nSort here, has no property on CharsRow and is read or written only
            ' through the row indexer by name.
            Columns.Add("_nEdited", GetType(Integer)).DefaultValue = 0
            PrimaryKey = New DataColumn() {Columns("_idProp")}
        End Sub

        ''' <summary>
        ''' The parameter order differs from the column order, and the values are reordered for
        ''' Rows.Add. For example, AddCharsRow(7, 2, "Length", ...) stores 2 in the _nPropClass
        ''' column, which comes after strDefault. Keep this mapping in step with the constructor if
        ''' the columns change.
        ''' </summary>
        Public Function AddCharsRow(ByVal _idProp As Integer, ByVal _nPropClass As Integer, ByVal strName As String, ByVal strConst As Boolean, ByVal strValueVariable As String, ByVal strUnitClass As String, ByVal strUnit As String, ByVal strDefault As Boolean, ByVal _nSort As Integer, ByVal _nEdited As Integer) As CharsRow
            Return CType(Rows.Add(_idProp, strName, strConst, strValueVariable, strUnitClass, strUnit, strDefault, _nPropClass, _nSort, _nEdited), CharsRow)
        End Function
        Public Function FindBy_idProp(ByVal _idProp As Integer) As CharsRow
            Return CType(Rows.Find(_idProp), CharsRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CharsRow(builder)
        End Function
    End Class

    Partial Public Class CharsRow
        Inherits EditRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property _nPropClass() As Integer
            Get
                Return CInt(Me("_nPropClass"))
            End Get
            Set(ByVal value As Integer)
                Me("_nPropClass") = value
            End Set
        End Property
        ''' <summary>
        ''' CBool works because the column is typed Boolean and has a default. A DBNull stored in it
        ''' would still throw here.
        ''' </summary>
        Public Property strConst() As Boolean
            Get
                Return CBool(Me("strConst"))
            End Get
            Set(ByVal value As Boolean)
                Me("strConst") = value
            End Set
        End Property
        Public Property strValueVariable() As String
            Get
                Return Text("strValueVariable")
            End Get
            Set(ByVal value As String)
                Me("strValueVariable") = value
            End Set
        End Property
        Public Property strUnitClass() As String
            Get
                Return Text("strUnitClass")
            End Get
            Set(ByVal value As String)
                Me("strUnitClass") = value
            End Set
        End Property
        Public Property strUnit() As String
            Get
                Return Text("strUnit")
            End Get
            Set(ByVal value As String)
                Me("strUnit") = value
            End Set
        End Property
        Public Property strDefault() As Boolean
            Get
                Return CBool(Me("strDefault"))
            End Get
            Set(ByVal value As Boolean)
                Me("strDefault") = value
            End Set
        End Property
    End Class

    ''' <summary>The attributes of the bolted connection (and, as PipingDataTable, of the piping).</summary>
    Partial Public Class BCDataTable
        Inherits TypedTable(Of BCRow)

        ''' <summary>
        ''' The parameterless constructor gives the usual "BC" name. The named constructor lets
        ''' PipingDataTable reuse the same five columns under its own name.
        ''' </summary>
        Public Sub New()
            Me.New("BC")
        End Sub
        Public Sub New(ByVal name As String)
            TableName = name
            Columns.Add("_idProp", GetType(Integer))
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            Columns.Add("strValue", GetType(String)).DefaultValue = ""
            Columns.Add("strUnitClass", GetType(String)).DefaultValue = ""
            Columns.Add("strUnit", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("_idProp")}
        End Sub

        ''' <summary>
        ''' The values go to Rows.Add in column order: _idProp, strName, strValue, strUnitClass,
        ''' strUnit.
        ''' </summary>
        Public Function AddBCRow(ByVal _idProp As Integer, ByVal strName As String, ByVal strValue As String, ByVal strUnitClass As String, ByVal strUnit As String) As BCRow
            Return CType(Rows.Add(_idProp, strName, strValue, strUnitClass, strUnit), BCRow)
        End Function
        ''' <summary>
        ''' Inherited by PipingDataTable, where the rows found are PipingRow instances returned as
        ''' BCRow. Returns Nothing when no row has that _idProp.
        ''' </summary>
        Public Function FindBy_idProp(ByVal _idProp As Integer) As BCRow
            Return CType(Rows.Find(_idProp), BCRow)
        End Function
        ''' <summary>
        ''' PipingDataTable overrides this again, so the row type depends on the table instance and
        ''' not on this class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New BCRow(builder)
        End Function
    End Class

    Partial Public Class BCRow
        Inherits EditRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property strValue() As String
            Get
                Return Text("strValue")
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property
        Public Property strUnitClass() As String
            Get
                Return Text("strUnitClass")
            End Get
            Set(ByVal value As String)
                Me("strUnitClass") = value
            End Set
        End Property
        Public Property strUnit() As String
            Get
                Return Text("strUnit")
            End Get
            Set(ByVal value As String)
                Me("strUnit") = value
            End Set
        End Property
    End Class

    Partial Public Class PipingDataTable
        Inherits BCDataTable
        Public Sub New()
            MyBase.New("Piping")
        End Sub
        ''' <summary>
        ''' AddBCRow adds through Rows.Add, which builds the row with this table's
        ''' NewRowFromBuilder, so the row is a PipingRow and the cast succeeds.
        ''' </summary>
        Public Function AddPipingRow(ByVal _idProp As Integer, ByVal strName As String, ByVal strValue As String, ByVal strUnitClass As String, ByVal strUnit As String) As PipingRow
            Return CType(AddBCRow(_idProp, strName, strValue, strUnitClass, strUnit), PipingRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PipingRow(builder)
        End Function
    End Class

    Partial Public Class PipingRow
        Inherits BCRow
        ''' <summary>
        ''' PipingRow adds no members to BCRow. It exists so that Piping rows have their own type,
        ''' which AddPipingRow's cast relies on.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class
End Class
