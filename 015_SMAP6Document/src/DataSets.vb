' Typed data sets of the SMAP document model: the tables of the streams stored in a CAD file, of the
' organizer configuration, of the report grids and of the XML files. A text column without a value reads as "".

''' <summary>The characteristics of a SMAP stream: their definitions (Type), names per language (Lang), values per part (Part) and further values of multi-valued characteristics (Val).</summary>
Partial Public Class PropertyDataSet
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to the four tables, set by InitVars. They are plain fields, so assigning one
    ''' does not change which table Tables holds under that name, and every lookup through Tables
    ''' still finds the original.
    ''' </summary>
    Public Type As TypeDataTable
    Public Lang As LangDataTable
    Public Part As PartDataTable
    Public Val As ValDataTable

    ''' <summary>
    ''' The name given to MyBase.New becomes DataSetName, which is the root element when the set is
    ''' written as XML. Every table must be in Tables before InitVars runs, because InitVars finds
    ''' the tables by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("PropertyDataSet")
        Tables.Add(New TypeDataTable)
        Tables.Add(New LangDataTable)
        Tables.Add(New PartDataTable)
        Tables.Add(New ValDataTable)
        InitVars()
    End Sub

    ''' <summary>
    ''' Each lookup uses the TableName set in that table's constructor. The indexer gives Nothing
    ''' for an unknown name, so if the two names ever differ the field stays Nothing and fails only
    ''' at its first use.
    ''' </summary>
    Private Sub InitVars()
        Type = CType(Tables("Type"), TypeDataTable)
        Lang = CType(Tables("Lang"), LangDataTable)
        Part = CType(Tables("Part"), PartDataTable)
        Val = CType(Tables("Val"), ValDataTable)
    End Sub

    ''' <summary>
    ''' The base Clone creates a new PropertyDataSet and rebuilds its tables from this schema
    ''' without rows. The fields that the copy's constructor set would then point at tables the copy
    ''' no longer holds, so InitVars runs again on the copy.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As PropertyDataSet = CType(MyBase.Clone(), PropertyDataSet)
        c.InitVars()
        Return c
    End Function

    Partial Public Class TypeDataTable
        Inherits TypedTable(Of TypeRow)

        ''' <summary>
        ''' Holds one row per characteristic. Because iProp is the primary key it is unique and may
        ''' not be null: a second row with iProp 5 throws a ConstraintException on Rows.Add, and a
        ''' row whose iProp was never set is refused as null.
        ''' </summary>
        Public Sub New()
            TableName = "Type"
            Columns.Add("iProp", GetType(Integer))
            ' Each DefaultValue is what NewRow puts into a fresh row: nUnitClass and nUnit start
            ' at -1, nMultiValClass and nValSum at 1, nFlags at 0, and the text columns as empty
            ' text. iProp has no default and must be set.
            Columns.Add("nUnitClass", GetType(Integer)).DefaultValue = -1
            Columns.Add("nUnit", GetType(Integer)).DefaultValue = -1
            Columns.Add("strCustomUnit", GetType(String)).DefaultValue = ""
            Columns.Add("strVariable", GetType(String)).DefaultValue = ""
            Columns.Add("guidProp", GetType(String)).DefaultValue = "00000000000000000000000000000000"
            Columns.Add("nMultiValClass", GetType(Integer)).DefaultValue = 1
            Columns.Add("nValSum", GetType(Integer)).DefaultValue = 1
            Columns.Add("nFlags", GetType(Integer)).DefaultValue = 0
            Columns.Add("strDesc", GetType(String)).DefaultValue = ""
            ' The primary key is also the index that Rows.Find searches in FindByiProp. Find works
            ' only on a table with a key, and the values must be passed in the order of the key
            ' columns.
            PrimaryKey = New DataColumn() {Columns("iProp")}
        End Sub

        ''' <summary>
        ''' NewRow builds the row through NewRowFromBuilder, which is why the cast to TypeRow holds.
        ''' The row stays detached, holding the column defaults, until it is passed to AddTypeRow.
        ''' </summary>
        Public Function NewTypeRow() As TypeRow
            Return CType(NewRow(), TypeRow)
        End Function
        ''' <summary>
        ''' Rows.Add checks the key only at this point, so a duplicate or missing iProp fails on
        ''' this call and not while the row is being filled.
        ''' </summary>
        Public Sub AddTypeRow(ByVal row As TypeRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets every column from the arguments, so none of the column defaults stays in effect,
        ''' and then adds the row. If iProp is already present, Rows.Add throws and the new row is
        ''' left out of the table.
        ''' </summary>
        Public Function AddTypeRow(ByVal iProp As Integer, ByVal nUnitClass As Integer, ByVal nUnit As Integer, ByVal strCustomUnit As String, ByVal strVariable As String, ByVal guidProp As String, ByVal nMultiValClass As Integer, ByVal nValSum As Integer, ByVal nFlags As Integer, ByVal strDesc As String) As TypeRow
            Dim r As TypeRow = NewTypeRow()
            r("iProp") = iProp
            r("nUnitClass") = nUnitClass
            r("nUnit") = nUnit
            r("strCustomUnit") = strCustomUnit
            r("strVariable") = strVariable
            r("guidProp") = guidProp
            r("nMultiValClass") = nMultiValClass
            r("nValSum") = nValSum
            r("nFlags") = nFlags
            r("strDesc") = strDesc
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Returns Nothing when no row has this iProp, since CType of Nothing is Nothing and not an
        ''' error. Callers must check the result before they use it.
        ''' </summary>
        Public Function FindByiProp(ByVal iProp As Integer) As TypeRow
            Return CType(Rows.Find(New Object() {iProp}), TypeRow)
        End Function
        ''' <summary>
        ''' The table calls this for each row it creates, whether by NewRow, by loading data or by
        ''' copying rows. Every row of the table is therefore a TypeRow, and the casts in NewTypeRow
        ''' and FindByiProp hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New TypeRow(builder)
        End Function
    End Class

    Partial Public Class TypeRow
        Inherits DataRow
        ''' <summary>
        ''' The constructor is Friend, so code outside this assembly can get a TypeRow only from the
        ''' table itself.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' The numeric and Boolean getters have no null guard, and CType of DBNull throws
        ''' InvalidCastException. A value column left null therefore reads as an error and not as 0,
        ''' as it does on a detached row whose iProp was never set.
        ''' </summary>
        Public Property iProp() As Integer
            Get
                Return CType(Me("iProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iProp") = value
            End Set
        End Property
        ''' <summary>
        ''' A fresh row reads -1 here because of the column default, while AddTypeRow sets the value
        ''' from its argument instead. The setter checks no range.
        ''' </summary>
        Public Property nUnitClass() As Integer
            Get
                Return CType(Me("nUnitClass"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nUnitClass") = value
            End Set
        End Property
        Public Property nUnit() As Integer
            Get
                Return CType(Me("nUnit"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nUnit") = value
            End Set
        End Property
        Public Property strCustomUnit() As String
            Get
                If IsNull("strCustomUnit") Then Return ""
                Return CType(Me("strCustomUnit"), String)
            End Get
            Set(ByVal value As String)
                Me("strCustomUnit") = value
            End Set
        End Property
        Public Property strVariable() As String
            Get
                If IsNull("strVariable") Then Return ""
                Return CType(Me("strVariable"), String)
            End Get
            Set(ByVal value As String)
                Me("strVariable") = value
            End Set
        End Property
        ''' <summary>
        ''' Returns empty text only for a null field. A fresh row holds the column's default text
        ''' instead, so a row made with NewTypeRow and added without a GUID does not read as empty.
        ''' </summary>
        Public Property guidProp() As String
            Get
                If IsNull("guidProp") Then Return ""
                Return CType(Me("guidProp"), String)
            End Get
            Set(ByVal value As String)
                Me("guidProp") = value
            End Set
        End Property
        ''' <summary>
        ''' A fresh row reads 1 here from the column default. No range is checked on set, and the
        ''' getter throws if the field was set to null.
        ''' </summary>
        Public Property nMultiValClass() As Integer
            Get
                Return CType(Me("nMultiValClass"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nMultiValClass") = value
            End Set
        End Property
        Public Property nValSum() As Integer
            Get
                Return CType(Me("nValSum"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nValSum") = value
            End Set
        End Property
        ''' <summary>
        ''' A fresh row reads 0 here. The value is stored as a plain Integer and no flag values are
        ''' checked by this class.
        ''' </summary>
        Public Property nFlags() As Integer
            Get
                Return CType(Me("nFlags"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nFlags") = value
            End Set
        End Property
        Public Property strDesc() As String
            Get
                If IsNull("strDesc") Then Return ""
                Return CType(Me("strDesc"), String)
            End Get
            Set(ByVal value As String)
                Me("strDesc") = value
            End Set
        End Property
    End Class

    Partial Public Class LangDataTable
        Inherits TypedTable(Of LangRow)

        ''' <summary>
        ''' Holds one name per characteristic and language. The key is the pair iProp and iLangID,
        ''' so the rows (5, 1) and (5, 2) can both exist but a second (5, 1) throws on Rows.Add.
        ''' Nothing ties iProp to a row of Type.
        ''' </summary>
        Public Sub New()
            TableName = "Lang"
            Columns.Add("iProp", GetType(Integer))
            Columns.Add("iLangID", GetType(Integer))
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iProp"), Columns("iLangID")}
        End Sub

        ''' <summary>
        ''' Returns a detached LangRow whose strName is empty text. iProp and iLangID are still null
        ''' and must be set before the row is added, because key columns refuse nulls.
        ''' </summary>
        Public Function NewLangRow() As LangRow
            Return CType(NewRow(), LangRow)
        End Function
        Public Sub AddLangRow(ByVal row As LangRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Fills both key columns and the name, then adds the row. A pair that is already present
        ''' throws, and in that case nothing is added.
        ''' </summary>
        Public Function AddLangRow(ByVal iProp As Integer, ByVal iLangID As Integer, ByVal strName As String) As LangRow
            Dim r As LangRow = NewLangRow()
            r("iProp") = iProp
            r("iLangID") = iLangID
            r("strName") = strName
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' The arguments follow the order of the key columns, with iProp first. Find returns
        ''' Nothing when the pair is not in the table.
        ''' </summary>
        Public Function FindByiPropiLangID(ByVal iProp As Integer, ByVal iLangID As Integer) As LangRow
            Return CType(Rows.Find(New Object() {iProp, iLangID}), LangRow)
        End Function
        ''' <summary>
        ''' Makes every row of this table a LangRow. The Lang tables of PropertyDataSet and
        ''' PropertyDataSet50 are separate nested classes, each with its own row type, even though
        ''' they share names.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New LangRow(builder)
        End Function
    End Class

    Partial Public Class LangRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' This is a key column and has no null guard. A row that is in the table always has a
        ''' value here, because the key forbids nulls.
        ''' </summary>
        Public Property iProp() As Integer
            Get
                Return CType(Me("iProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iProp") = value
            End Set
        End Property
        Public Property iLangID() As Integer
            Get
                Return CType(Me("iLangID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iLangID") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                If IsNull("strName") Then Return ""
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
    End Class

    Partial Public Class PartDataTable
        Inherits TypedTable(Of PartRow)

        ''' <summary>
        ''' Holds one row per characteristic and part, keyed by iProp and iPart. numVal starts at 0,
        ''' strVal as empty text, nValFormat at 1 and bIsDef at False. No relation links this table
        ''' to Type, so a Part row may name an iProp with no Type row, and removing a Type row
        ''' leaves its Part rows.
        ''' </summary>
        Public Sub New()
            TableName = "Part"
            Columns.Add("iProp", GetType(Integer))
            Columns.Add("iPart", GetType(Integer))
            Columns.Add("numVal", GetType(Double)).DefaultValue = 0
            Columns.Add("strVal", GetType(String)).DefaultValue = ""
            Columns.Add("nValFormat", GetType(Integer)).DefaultValue = 1
            Columns.Add("bIsDef", GetType(Boolean)).DefaultValue = False
            PrimaryKey = New DataColumn() {Columns("iProp"), Columns("iPart")}
        End Sub

        ''' <summary>
        ''' Returns a detached PartRow that holds the column defaults. Both key columns still need
        ''' values before the row goes to AddPartRow.
        ''' </summary>
        Public Function NewPartRow() As PartRow
            Return CType(NewRow(), PartRow)
        End Function
        Public Sub AddPartRow(ByVal row As PartRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets all six columns and adds the row. A second row for the same iProp and iPart throws
        ''' a ConstraintException, and the table keeps the first row.
        ''' </summary>
        Public Function AddPartRow(ByVal iProp As Integer, ByVal iPart As Integer, ByVal numVal As Double, ByVal strVal As String, ByVal nValFormat As Integer, ByVal bIsDef As Boolean) As PartRow
            Dim r As PartRow = NewPartRow()
            r("iProp") = iProp
            r("iPart") = iPart
            r("numVal") = numVal
            r("strVal") = strVal
            r("nValFormat") = nValFormat
            r("bIsDef") = bIsDef
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Searches by iProp and then iPart, in that order. Returns Nothing when the part has no
        ''' value for that characteristic.
        ''' </summary>
        Public Function FindByiPropiPart(ByVal iProp As Integer, ByVal iPart As Integer) As PartRow
            Return CType(Rows.Find(New Object() {iProp, iPart}), PartRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PartRow(builder)
        End Function
    End Class

    Partial Public Class PartRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iProp() As Integer
            Get
                Return CType(Me("iProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iProp") = value
            End Set
        End Property
        Public Property iPart() As Integer
            Get
                Return CType(Me("iPart"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iPart") = value
            End Set
        End Property
        ''' <summary>
        ''' Reads the Double that is stored. A fresh row gives 0 from the column default, which
        ''' can't be told apart from a stored 0.
        ''' </summary>
        Public Property numVal() As Double
            Get
                Return CType(Me("numVal"), Double)
            End Get
            Set(ByVal value As Double)
                Me("numVal") = value
            End Set
        End Property
        Public Property strVal() As String
            Get
                If IsNull("strVal") Then Return ""
                Return CType(Me("strVal"), String)
            End Get
            Set(ByVal value As String)
                Me("strVal") = value
            End Set
        End Property
        Public Property nValFormat() As Integer
            Get
                Return CType(Me("nValFormat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nValFormat") = value
            End Set
        End Property
        ''' <summary>
        ''' A Boolean column whose default is False. It has no null guard, so a field set to null
        ''' throws on read.
        ''' </summary>
        Public Property bIsDef() As Boolean
            Get
                Return CType(Me("bIsDef"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("bIsDef") = value
            End Set
        End Property
    End Class

    Partial Public Class ValDataTable
        Inherits TypedTable(Of ValRow)

        ''' <summary>
        ''' Holds the further values of a characteristic for a part, keyed by iProp, iPart and iVal.
        ''' For characteristic 5 on part 2, the rows (5, 2, 1) and (5, 2, 2) can coexist. The
        ''' defaults match the value columns of Part, but this table has no bIsDef column.
        ''' </summary>
        Public Sub New()
            TableName = "Val"
            Columns.Add("iProp", GetType(Integer))
            Columns.Add("iPart", GetType(Integer))
            Columns.Add("iVal", GetType(Integer))
            Columns.Add("numVal", GetType(Double)).DefaultValue = 0
            Columns.Add("strVal", GetType(String)).DefaultValue = ""
            Columns.Add("nValFormat", GetType(Integer)).DefaultValue = 1
            PrimaryKey = New DataColumn() {Columns("iProp"), Columns("iPart"), Columns("iVal")}
        End Sub

        ''' <summary>
        ''' Returns a detached ValRow with numVal 0, strVal as empty text and nValFormat 1. All
        ''' three key columns must be set before the row is added.
        ''' </summary>
        Public Function NewValRow() As ValRow
            Return CType(NewRow(), ValRow)
        End Function
        Public Sub AddValRow(ByVal row As ValRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets every column and adds the row. A key triple that is already present throws, and the
        ''' row stays out of the table.
        ''' </summary>
        Public Function AddValRow(ByVal iProp As Integer, ByVal iPart As Integer, ByVal iVal As Integer, ByVal numVal As Double, ByVal strVal As String, ByVal nValFormat As Integer) As ValRow
            Dim r As ValRow = NewValRow()
            r("iProp") = iProp
            r("iPart") = iPart
            r("iVal") = iVal
            r("numVal") = numVal
            r("strVal") = strVal
            r("nValFormat") = nValFormat
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' The arguments follow the key order iProp, iPart, iVal. Returns Nothing when no such
        ''' value exists.
        ''' </summary>
        Public Function FindByiPropiPartiVal(ByVal iProp As Integer, ByVal iPart As Integer, ByVal iVal As Integer) As ValRow
            Return CType(Rows.Find(New Object() {iProp, iPart, iVal}), ValRow)
        End Function
        ''' <summary>
        ''' Every row of Val is a ValRow, which the casts in NewValRow and FindByiPropiPartiVal
        ''' require.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ValRow(builder)
        End Function
    End Class

    Partial Public Class ValRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iProp() As Integer
            Get
                Return CType(Me("iProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iProp") = value
            End Set
        End Property
        Public Property iPart() As Integer
            Get
                Return CType(Me("iPart"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iPart") = value
            End Set
        End Property
        ''' <summary>
        ''' iVal has no default. A row without it can't be added, because key columns refuse nulls,
        ''' and reading it on a detached row throws.
        ''' </summary>
        Public Property iVal() As Integer
            Get
                Return CType(Me("iVal"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iVal") = value
            End Set
        End Property
        ''' <summary>
        ''' A Double column whose default is 0. It has no null guard, so a field set to null throws
        ''' on read.
        ''' </summary>
        Public Property numVal() As Double
            Get
                Return CType(Me("numVal"), Double)
            End Get
            Set(ByVal value As Double)
                Me("numVal") = value
            End Set
        End Property
        Public Property strVal() As String
            Get
                If IsNull("strVal") Then Return ""
                Return CType(Me("strVal"), String)
            End Get
            Set(ByVal value As String)
                Me("strVal") = value
            End Set
        End Property
        Public Property nValFormat() As Integer
            Get
                Return CType(Me("nValFormat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nValFormat") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The characteristics of a SMAP stream of version 5.0.</summary>
Partial Public Class PropertyDataSet50
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to the four tables. Unlike PropertyDataSet, units are kept in a Unit table
    ''' of their own, keyed by unit class, and there is no Val table.
    ''' </summary>
    Public Type As TypeDataTable
    Public Lang As LangDataTable
    Public Unit As UnitDataTable
    Public Part As PartDataTable

    ''' <summary>
    ''' The tables must be in Tables before InitVars looks them up. The DataSetName given here
    ''' differs from that of PropertyDataSet, so XML written from the two sets has different root
    ''' elements.
    ''' </summary>
    Public Sub New()
        MyBase.New("PropertyDataSet50")
        Tables.Add(New TypeDataTable)
        Tables.Add(New LangDataTable)
        Tables.Add(New UnitDataTable)
        Tables.Add(New PartDataTable)
        InitVars()
    End Sub

    ''' <summary>
    ''' Looks up the tables by the names their constructors set. The name Unit must match here and
    ''' in UnitDataTable, or the field stays Nothing.
    ''' </summary>
    Private Sub InitVars()
        Type = CType(Tables("Type"), TypeDataTable)
        Lang = CType(Tables("Lang"), LangDataTable)
        Unit = CType(Tables("Unit"), UnitDataTable)
        Part = CType(Tables("Part"), PartDataTable)
    End Sub

    ''' <summary>
    ''' Works as PropertyDataSet.Clone does. The base Clone rebuilds the copy's tables, so the
    ''' fields are set again on the copy.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As PropertyDataSet50 = CType(MyBase.Clone(), PropertyDataSet50)
        c.InitVars()
        Return c
    End Function

    Partial Public Class TypeDataTable
        Inherits TypedTable(Of TypeRow)

        ''' <summary>
        ''' iProp is the only key column. nPropUnitClass has no default, so a fresh row holds null
        ''' there, and its getter throws until a value is set.
        ''' </summary>
        Public Sub New()
            TableName = "Type"
            Columns.Add("iProp", GetType(Integer))
            Columns.Add("nPropUnitClass", GetType(Integer))
            Columns.Add("strPropVariable", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iProp")}
        End Sub

        ''' <summary>
        ''' Returns a detached TypeRow. This table has no method that fills all columns at once, so
        ''' callers set the columns on the row and then pass it to AddTypeRow.
        ''' </summary>
        Public Function NewTypeRow() As TypeRow
            Return CType(NewRow(), TypeRow)
        End Function
        ''' <summary>
        ''' Rows.Add checks the key here, and a repeated or missing iProp throws.
        ''' </summary>
        Public Sub AddTypeRow(ByVal row As TypeRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when iProp is not in the table.
        ''' </summary>
        Public Function FindByiProp(ByVal iProp As Integer) As TypeRow
            Return CType(Rows.Find(New Object() {iProp}), TypeRow)
        End Function
        ''' <summary>
        ''' Every row of this Type table is the TypeRow nested in PropertyDataSet50, not the one in
        ''' PropertyDataSet, and the casts of this class rely on that.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New TypeRow(builder)
        End Function
    End Class

    Partial Public Class TypeRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iProp() As Integer
            Get
                Return CType(Me("iProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iProp") = value
            End Set
        End Property
        ''' <summary>
        ''' This column has no default. Reading it before it is set throws InvalidCastException,
        ''' because CType can't turn DBNull into an Integer.
        ''' </summary>
        Public Property nPropUnitClass() As Integer
            Get
                Return CType(Me("nPropUnitClass"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nPropUnitClass") = value
            End Set
        End Property
        Public Property strPropVariable() As String
            Get
                If IsNull("strPropVariable") Then Return ""
                Return CType(Me("strPropVariable"), String)
            End Get
            Set(ByVal value As String)
                Me("strPropVariable") = value
            End Set
        End Property
    End Class

    Partial Public Class LangDataTable
        Inherits TypedTable(Of LangRow)

        ''' <summary>
        ''' Holds one name per characteristic and language, keyed by iProp and iLangID. Here the
        ''' name column is strPropName, not strName as in PropertyDataSet.
        ''' </summary>
        Public Sub New()
            TableName = "Lang"
            Columns.Add("iProp", GetType(Integer))
            Columns.Add("iLangID", GetType(Integer))
            Columns.Add("strPropName", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iProp"), Columns("iLangID")}
        End Sub

        Public Function NewLangRow() As LangRow
            Return CType(NewRow(), LangRow)
        End Function
        ''' <summary>
        ''' Rows.Add is where a repeated pair of iProp and iLangID, or a pair with a null value, is
        ''' refused.
        ''' </summary>
        Public Sub AddLangRow(ByVal row As LangRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' The arguments follow the key order, with iProp first. Returns Nothing when the pair is
        ''' missing.
        ''' </summary>
        Public Function FindByiPropiLangID(ByVal iProp As Integer, ByVal iLangID As Integer) As LangRow
            Return CType(Rows.Find(New Object() {iProp, iLangID}), LangRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New LangRow(builder)
        End Function
    End Class

    Partial Public Class LangRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iProp() As Integer
            Get
                Return CType(Me("iProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iProp") = value
            End Set
        End Property
        Public Property iLangID() As Integer
            Get
                Return CType(Me("iLangID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iLangID") = value
            End Set
        End Property
        Public Property strPropName() As String
            Get
                If IsNull("strPropName") Then Return ""
                Return CType(Me("strPropName"), String)
            End Get
            Set(ByVal value As String)
                Me("strPropName") = value
            End Set
        End Property
    End Class

    Partial Public Class UnitDataTable
        Inherits TypedTable(Of UnitRow)

        ''' <summary>
        ''' Holds one unit per unit class: iUnitClass is the key, so a second row for class 3
        ''' throws. nUnit has no default and must be set before it is read. The table has no typed
        ''' New or Add method, so rows go in through its Rows collection.
        ''' </summary>
        Public Sub New()
            TableName = "Unit"
            Columns.Add("iUnitClass", GetType(Integer))
            Columns.Add("nUnit", GetType(Integer))
            Columns.Add("strCustomUnit", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iUnitClass")}
        End Sub

        ''' <summary>
        ''' Returns Nothing when the unit class has no row.
        ''' </summary>
        Public Function FindByiUnitClass(ByVal iUnitClass As Integer) As UnitRow
            Return CType(Rows.Find(New Object() {iUnitClass}), UnitRow)
        End Function
        ''' <summary>
        ''' Makes every row of Unit a UnitRow, which the cast in FindByiUnitClass needs.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New UnitRow(builder)
        End Function
    End Class

    Partial Public Class UnitRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iUnitClass() As Integer
            Get
                Return CType(Me("iUnitClass"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iUnitClass") = value
            End Set
        End Property
        ''' <summary>
        ''' This column has no default, so a row whose nUnit was never set throws on this read.
        ''' </summary>
        Public Property nUnit() As Integer
            Get
                Return CType(Me("nUnit"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nUnit") = value
            End Set
        End Property
        Public Property strCustomUnit() As String
            Get
                If IsNull("strCustomUnit") Then Return ""
                Return CType(Me("strCustomUnit"), String)
            End Get
            Set(ByVal value As String)
                Me("strCustomUnit") = value
            End Set
        End Property
    End Class

    Partial Public Class PartDataTable
        Inherits TypedTable(Of PartRow)

        ''' <summary>
        ''' Has the same layout and defaults as Part of PropertyDataSet, keyed by iProp and iPart:
        ''' numVal 0, strVal empty text, nValFormat 1 and bIsDef False.
        ''' </summary>
        Public Sub New()
            TableName = "Part"
            Columns.Add("iProp", GetType(Integer))
            Columns.Add("iPart", GetType(Integer))
            Columns.Add("numVal", GetType(Double)).DefaultValue = 0
            Columns.Add("strVal", GetType(String)).DefaultValue = ""
            Columns.Add("nValFormat", GetType(Integer)).DefaultValue = 1
            Columns.Add("bIsDef", GetType(Boolean)).DefaultValue = False
            PrimaryKey = New DataColumn() {Columns("iProp"), Columns("iPart")}
        End Sub

        Public Function NewPartRow() As PartRow
            Return CType(NewRow(), PartRow)
        End Function
        ''' <summary>
        ''' Rows.Add refuses a second row for the same iProp and iPart, and also a row that is
        ''' missing either key value.
        ''' </summary>
        Public Sub AddPartRow(ByVal row As PartRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when that part has no value for that characteristic.
        ''' </summary>
        Public Function FindByiPropiPart(ByVal iProp As Integer, ByVal iPart As Integer) As PartRow
            Return CType(Rows.Find(New Object() {iProp, iPart}), PartRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PartRow(builder)
        End Function
    End Class

    Partial Public Class PartRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iProp() As Integer
            Get
                Return CType(Me("iProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iProp") = value
            End Set
        End Property
        Public Property iPart() As Integer
            Get
                Return CType(Me("iPart"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iPart") = value
            End Set
        End Property
        Public Property numVal() As Double
            Get
                Return CType(Me("numVal"), Double)
            End Get
            Set(ByVal value As Double)
                Me("numVal") = value
            End Set
        End Property
        Public Property strVal() As String
            Get
                If IsNull("strVal") Then Return ""
                Return CType(Me("strVal"), String)
            End Get
            Set(ByVal value As String)
                Me("strVal") = value
            End Set
        End Property
        Public Property nValFormat() As Integer
            Get
                Return CType(Me("nValFormat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nValFormat") = value
            End Set
        End Property
        ''' <summary>
        ''' This getter has no null guard. A fresh row reads False from the default.
        ''' </summary>
        Public Property bIsDef() As Boolean
            Get
                Return CType(Me("bIsDef"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("bIsDef") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The parts and languages of a SMAP stream: part GUID and priority, category per language, part name, file and folder per part and language.</summary>
Partial Public Class InfoDataSet
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to the three tables. InitVars sets them, and sets them again on each Clone.
    ''' </summary>
    Public PartInfo As PartInfoDataTable
    Public LangInfo As LangInfoDataTable
    Public PartLangInfo As PartLangInfoDataTable

    ''' <summary>
    ''' The tables are added before InitVars, which looks them up by the names PartInfo, LangInfo
    ''' and PartLangInfo that their constructors set.
    ''' </summary>
    Public Sub New()
        MyBase.New("InfoDataSet")
        Tables.Add(New PartInfoDataTable)
        Tables.Add(New LangInfoDataTable)
        Tables.Add(New PartLangInfoDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        PartInfo = CType(Tables("PartInfo"), PartInfoDataTable)
        LangInfo = CType(Tables("LangInfo"), LangInfoDataTable)
        PartLangInfo = CType(Tables("PartLangInfo"), PartLangInfoDataTable)
    End Sub

    ''' <summary>
    ''' The base Clone returns a new InfoDataSet whose tables are rebuilt. InitVars must point the
    ''' fields at those tables again, or the fields would refer to tables the copy does not hold.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As InfoDataSet = CType(MyBase.Clone(), InfoDataSet)
        c.InitVars()
        Return c
    End Function

    Partial Public Class PartInfoDataTable
        Inherits TypedTable(Of PartInfoRow)

        ''' <summary>
        ''' Holds one row per part, keyed by iPart. nPriority starts at 0 and guidPart at its
        ''' default text. Nothing checks that guidPart is unique, so two parts may share a GUID.
        ''' </summary>
        Public Sub New()
            TableName = "PartInfo"
            Columns.Add("iPart", GetType(Integer))
            Columns.Add("nPriority", GetType(Integer)).DefaultValue = 0
            Columns.Add("guidPart", GetType(String)).DefaultValue = "00000000000000000000000000000000"
            PrimaryKey = New DataColumn() {Columns("iPart")}
        End Sub

        Public Function NewPartInfoRow() As PartInfoRow
            Return CType(NewRow(), PartInfoRow)
        End Function
        Public Sub AddPartInfoRow(ByVal row As PartInfoRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets iPart, the priority and the GUID, and adds the row. An iPart that is already
        ''' present throws a ConstraintException.
        ''' </summary>
        Public Function AddPartInfoRow(ByVal iPart As Integer, ByVal nPriority As Integer, ByVal guidPart As String) As PartInfoRow
            Dim r As PartInfoRow = NewPartInfoRow()
            r("iPart") = iPart
            r("nPriority") = nPriority
            r("guidPart") = guidPart
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Returns Nothing when the part number is not in the table.
        ''' </summary>
        Public Function FindByiPart(ByVal iPart As Integer) As PartInfoRow
            Return CType(Rows.Find(New Object() {iPart}), PartInfoRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PartInfoRow(builder)
        End Function
    End Class

    Partial Public Class PartInfoRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iPart() As Integer
            Get
                Return CType(Me("iPart"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iPart") = value
            End Set
        End Property
        ''' <summary>
        ''' This getter has no null guard, but a row made by NewRow holds 0 from the default until
        ''' it is set.
        ''' </summary>
        Public Property nPriority() As Integer
            Get
                Return CType(Me("nPriority"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nPriority") = value
            End Set
        End Property
        ''' <summary>
        ''' Returns empty text only for a null field. A fresh row reads the column's default text
        ''' instead.
        ''' </summary>
        Public Property guidPart() As String
            Get
                If IsNull("guidPart") Then Return ""
                Return CType(Me("guidPart"), String)
            End Get
            Set(ByVal value As String)
                Me("guidPart") = value
            End Set
        End Property
    End Class

    Partial Public Class LangInfoDataTable
        Inherits TypedTable(Of LangInfoRow)

        ''' <summary>
        ''' Holds one row per language, keyed by iLangID, and strCatPath and strCatSpec start as
        ''' empty text. A second row for the same language throws on Rows.Add.
        ''' </summary>
        Public Sub New()
            TableName = "LangInfo"
            Columns.Add("iLangID", GetType(Integer))
            Columns.Add("strCatPath", GetType(String)).DefaultValue = ""
            Columns.Add("strCatSpec", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iLangID")}
        End Sub

        Public Function NewLangInfoRow() As LangInfoRow
            Return CType(NewRow(), LangInfoRow)
        End Function
        Public Sub AddLangInfoRow(ByVal row As LangInfoRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets the language and both texts and adds the row. Fails with a ConstraintException if
        ''' the language already has a row.
        ''' </summary>
        Public Function AddLangInfoRow(ByVal iLangID As Integer, ByVal strCatPath As String, ByVal strCatSpec As String) As LangInfoRow
            Dim r As LangInfoRow = NewLangInfoRow()
            r("iLangID") = iLangID
            r("strCatPath") = strCatPath
            r("strCatSpec") = strCatSpec
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Returns Nothing when that language has no row.
        ''' </summary>
        Public Function FindByiLangID(ByVal iLangID As Integer) As LangInfoRow
            Return CType(Rows.Find(New Object() {iLangID}), LangInfoRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New LangInfoRow(builder)
        End Function
    End Class

    Partial Public Class LangInfoRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iLangID() As Integer
            Get
                Return CType(Me("iLangID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iLangID") = value
            End Set
        End Property
        Public Property strCatPath() As String
            Get
                If IsNull("strCatPath") Then Return ""
                Return CType(Me("strCatPath"), String)
            End Get
            Set(ByVal value As String)
                Me("strCatPath") = value
            End Set
        End Property
        Public Property strCatSpec() As String
            Get
                If IsNull("strCatSpec") Then Return ""
                Return CType(Me("strCatSpec"), String)
            End Get
            Set(ByVal value As String)
                Me("strCatSpec") = value
            End Set
        End Property
    End Class

    Partial Public Class PartLangInfoDataTable
        Inherits TypedTable(Of PartLangInfoRow)

        ''' <summary>
        ''' Holds one row per part and language, keyed by iPart and iLangID. Part 3 can have rows
        ''' for languages 1 and 2, but not two rows for language 1. Nothing links iPart to PartInfo
        ''' or iLangID to LangInfo.
        ''' </summary>
        Public Sub New()
            TableName = "PartLangInfo"
            Columns.Add("iPart", GetType(Integer))
            Columns.Add("iLangID", GetType(Integer))
            Columns.Add("strPartName", GetType(String)).DefaultValue = ""
            Columns.Add("strPartFileName", GetType(String)).DefaultValue = ""
            Columns.Add("strPartFolder", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iPart"), Columns("iLangID")}
        End Sub

        Public Function NewPartLangInfoRow() As PartLangInfoRow
            Return CType(NewRow(), PartLangInfoRow)
        End Function
        Public Sub AddPartLangInfoRow(ByVal row As PartLangInfoRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets all five columns and adds the row. A repeated pair of iPart and iLangID throws.
        ''' </summary>
        Public Function AddPartLangInfoRow(ByVal iPart As Integer, ByVal iLangID As Integer, ByVal strPartName As String, ByVal strPartFileName As String, ByVal strPartFolder As String) As PartLangInfoRow
            Dim r As PartLangInfoRow = NewPartLangInfoRow()
            r("iPart") = iPart
            r("iLangID") = iLangID
            r("strPartName") = strPartName
            r("strPartFileName") = strPartFileName
            r("strPartFolder") = strPartFolder
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' The arguments follow the key order, with iPart first. Returns Nothing when the pair is
        ''' missing.
        ''' </summary>
        Public Function FindByiPartiLangID(ByVal iPart As Integer, ByVal iLangID As Integer) As PartLangInfoRow
            Return CType(Rows.Find(New Object() {iPart, iLangID}), PartLangInfoRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PartLangInfoRow(builder)
        End Function
    End Class

    Partial Public Class PartLangInfoRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iPart() As Integer
            Get
                Return CType(Me("iPart"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iPart") = value
            End Set
        End Property
        Public Property iLangID() As Integer
            Get
                Return CType(Me("iLangID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iLangID") = value
            End Set
        End Property
        Public Property strPartName() As String
            Get
                If IsNull("strPartName") Then Return ""
                Return CType(Me("strPartName"), String)
            End Get
            Set(ByVal value As String)
                Me("strPartName") = value
            End Set
        End Property
        Public Property strPartFileName() As String
            Get
                If IsNull("strPartFileName") Then Return ""
                Return CType(Me("strPartFileName"), String)
            End Get
            Set(ByVal value As String)
                Me("strPartFileName") = value
            End Set
        End Property
        ''' <summary>
        ''' Here the folder is kept per part and language. InfoDataSet50 instead keeps a folder per
        ''' language in LangInfo and a strPartSubFolder per part and language.
        ''' </summary>
        Public Property strPartFolder() As String
            Get
                If IsNull("strPartFolder") Then Return ""
                Return CType(Me("strPartFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("strPartFolder") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The parts and languages of a SMAP stream of version 5.0.</summary>
Partial Public Class InfoDataSet50
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts set by InitVars and again after Clone. The nested table classes share their
    ''' names with those of InfoDataSet but are separate types.
    ''' </summary>
    Public PartInfo As PartInfoDataTable
    Public LangInfo As LangInfoDataTable
    Public PartLangInfo As PartLangInfoDataTable

    ''' <summary>
    ''' The tables are in place before InitVars looks them up by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("InfoDataSet50")
        Tables.Add(New PartInfoDataTable)
        Tables.Add(New LangInfoDataTable)
        Tables.Add(New PartLangInfoDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        PartInfo = CType(Tables("PartInfo"), PartInfoDataTable)
        LangInfo = CType(Tables("LangInfo"), LangInfoDataTable)
        PartLangInfo = CType(Tables("PartLangInfo"), PartLangInfoDataTable)
    End Sub

    ''' <summary>
    ''' Points the fields at the copy's rebuilt tables, because the base Clone leaves them on tables
    ''' the copy no longer holds.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As InfoDataSet50 = CType(MyBase.Clone(), InfoDataSet50)
        c.InitVars()
        Return c
    End Function

    Partial Public Class PartInfoDataTable
        Inherits TypedTable(Of PartInfoRow)

        ''' <summary>
        ''' Keyed by iPart, with the same defaults as PartInfo of InfoDataSet, but there is no add
        ''' method that takes values. Rows are made with NewPartInfoRow and added with
        ''' AddPartInfoRow.
        ''' </summary>
        Public Sub New()
            TableName = "PartInfo"
            Columns.Add("iPart", GetType(Integer))
            Columns.Add("nPriority", GetType(Integer)).DefaultValue = 0
            Columns.Add("guidPart", GetType(String)).DefaultValue = "00000000000000000000000000000000"
            PrimaryKey = New DataColumn() {Columns("iPart")}
        End Sub

        Public Function NewPartInfoRow() As PartInfoRow
            Return CType(NewRow(), PartInfoRow)
        End Function
        ''' <summary>
        ''' A repeated or null iPart throws here.
        ''' </summary>
        Public Sub AddPartInfoRow(ByVal row As PartInfoRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when the part is not in the table.
        ''' </summary>
        Public Function FindByiPart(ByVal iPart As Integer) As PartInfoRow
            Return CType(Rows.Find(New Object() {iPart}), PartInfoRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PartInfoRow(builder)
        End Function
    End Class

    Partial Public Class PartInfoRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iPart() As Integer
            Get
                Return CType(Me("iPart"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iPart") = value
            End Set
        End Property
        Public Property nPriority() As Integer
            Get
                Return CType(Me("nPriority"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nPriority") = value
            End Set
        End Property
        Public Property guidPart() As String
            Get
                If IsNull("guidPart") Then Return ""
                Return CType(Me("guidPart"), String)
            End Get
            Set(ByVal value As String)
                Me("guidPart") = value
            End Set
        End Property
    End Class

    Partial Public Class LangInfoDataTable
        Inherits TypedTable(Of LangInfoRow)

        ''' <summary>
        ''' Holds one row per language, keyed by iLangID. Besides the category texts it holds
        ''' strPartFolder, which InfoDataSet keeps per part and language instead. All three texts
        ''' start as empty text.
        ''' </summary>
        Public Sub New()
            TableName = "LangInfo"
            Columns.Add("iLangID", GetType(Integer))
            Columns.Add("strCatPath", GetType(String)).DefaultValue = ""
            Columns.Add("strCatSpec", GetType(String)).DefaultValue = ""
            Columns.Add("strPartFolder", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iLangID")}
        End Sub

        Public Function NewLangInfoRow() As LangInfoRow
            Return CType(NewRow(), LangInfoRow)
        End Function
        ''' <summary>
        ''' Rows.Add refuses a second row for the same language.
        ''' </summary>
        Public Sub AddLangInfoRow(ByVal row As LangInfoRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when the language has no row.
        ''' </summary>
        Public Function FindByiLangID(ByVal iLangID As Integer) As LangInfoRow
            Return CType(Rows.Find(New Object() {iLangID}), LangInfoRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New LangInfoRow(builder)
        End Function
    End Class

    Partial Public Class LangInfoRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iLangID() As Integer
            Get
                Return CType(Me("iLangID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iLangID") = value
            End Set
        End Property
        Public Property strCatPath() As String
            Get
                If IsNull("strCatPath") Then Return ""
                Return CType(Me("strCatPath"), String)
            End Get
            Set(ByVal value As String)
                Me("strCatPath") = value
            End Set
        End Property
        Public Property strCatSpec() As String
            Get
                If IsNull("strCatSpec") Then Return ""
                Return CType(Me("strCatSpec"), String)
            End Get
            Set(ByVal value As String)
                Me("strCatSpec") = value
            End Set
        End Property
        ''' <summary>
        ''' Reads empty text when the field is null. The column default is also empty text, so an
        ''' unset folder and an empty one look the same.
        ''' </summary>
        Public Property strPartFolder() As String
            Get
                If IsNull("strPartFolder") Then Return ""
                Return CType(Me("strPartFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("strPartFolder") = value
            End Set
        End Property
    End Class

    Partial Public Class PartLangInfoDataTable
        Inherits TypedTable(Of PartLangInfoRow)

        ''' <summary>
        ''' Keyed by iPart and iLangID like PartLangInfo of InfoDataSet, but the last text column is
        ''' strPartSubFolder rather than strPartFolder.
        ''' </summary>
        Public Sub New()
            TableName = "PartLangInfo"
            Columns.Add("iPart", GetType(Integer))
            Columns.Add("iLangID", GetType(Integer))
            Columns.Add("strPartName", GetType(String)).DefaultValue = ""
            Columns.Add("strPartFileName", GetType(String)).DefaultValue = ""
            Columns.Add("strPartSubFolder", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iPart"), Columns("iLangID")}
        End Sub

        Public Function NewPartLangInfoRow() As PartLangInfoRow
            Return CType(NewRow(), PartLangInfoRow)
        End Function
        ''' <summary>
        ''' Throws a ConstraintException for a pair that is already present, and refuses a row whose
        ''' key value was left null.
        ''' </summary>
        Public Sub AddPartLangInfoRow(ByVal row As PartLangInfoRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' The arguments follow the key order, iPart and then iLangID. Returns Nothing when the
        ''' pair is missing.
        ''' </summary>
        Public Function FindByiPartiLangID(ByVal iPart As Integer, ByVal iLangID As Integer) As PartLangInfoRow
            Return CType(Rows.Find(New Object() {iPart, iLangID}), PartLangInfoRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PartLangInfoRow(builder)
        End Function
    End Class

    Partial Public Class PartLangInfoRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iPart() As Integer
            Get
                Return CType(Me("iPart"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iPart") = value
            End Set
        End Property
        Public Property iLangID() As Integer
            Get
                Return CType(Me("iLangID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iLangID") = value
            End Set
        End Property
        Public Property strPartName() As String
            Get
                If IsNull("strPartName") Then Return ""
                Return CType(Me("strPartName"), String)
            End Get
            Set(ByVal value As String)
                Me("strPartName") = value
            End Set
        End Property
        Public Property strPartFileName() As String
            Get
                If IsNull("strPartFileName") Then Return ""
                Return CType(Me("strPartFileName"), String)
            End Get
            Set(ByVal value As String)
                Me("strPartFileName") = value
            End Set
        End Property
        Public Property strPartSubFolder() As String
            Get
                If IsNull("strPartSubFolder") Then Return ""
                Return CType(Me("strPartSubFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("strPartSubFolder") = value
            End Set
        End Property
    End Class
End Class

''' <summary>What the generation of the variants of a part sets: variables, threads, DAS with their dynamics, and file properties (Props).</summary>
Partial Public Class GenStreamSet
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to the five tables, set by InitVars. None of these tables has a primary key,
    ''' so rows may repeat and none of them can be searched with Rows.Find.
    ''' </summary>
    Public Vars As VarsDataTable
    Public Threads As ThreadsDataTable
    Public DAS As DASDataTable
    Public Dynamics As DynamicsDataTable
    Public Props As PropsDataTable

    ''' <summary>
    ''' Adds the five tables and then calls InitVars. No relations are created, so idDAS in Dynamics
    ''' and idVariant in the other tables are not checked against anything.
    ''' </summary>
    Public Sub New()
        MyBase.New("GenStreamSet")
        Tables.Add(New VarsDataTable)
        Tables.Add(New ThreadsDataTable)
        Tables.Add(New DASDataTable)
        Tables.Add(New DynamicsDataTable)
        Tables.Add(New PropsDataTable)
        InitVars()
    End Sub

    ''' <summary>
    ''' The names looked up here must equal the TableName set in each constructor, or the field is
    ''' Nothing.
    ''' </summary>
    Private Sub InitVars()
        Vars = CType(Tables("Vars"), VarsDataTable)
        Threads = CType(Tables("Threads"), ThreadsDataTable)
        DAS = CType(Tables("DAS"), DASDataTable)
        Dynamics = CType(Tables("Dynamics"), DynamicsDataTable)
        Props = CType(Tables("Props"), PropsDataTable)
    End Sub

    ''' <summary>
    ''' The base Clone rebuilds the tables of the new GenStreamSet, so the fields are pointed at
    ''' them again.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As GenStreamSet = CType(MyBase.Clone(), GenStreamSet)
        c.InitVars()
        Return c
    End Function

    Partial Public Class VarsDataTable
        Inherits TypedTable(Of VarsRow)

        ''' <summary>
        ''' Holds variables per variant, each with a value and a unit. idVariant has no default and
        ''' is no key column, so it may stay null, and the same variable may appear twice for one
        ''' variant. The table has no typed New or Add method.
        ''' </summary>
        Public Sub New()
            TableName = "Vars"
            Columns.Add("idVariant", GetType(Integer))
            Columns.Add("strVariable", GetType(String)).DefaultValue = ""
            Columns.Add("nValue", GetType(Double)).DefaultValue = 0
            Columns.Add("strUnit", GetType(String)).DefaultValue = ""
        End Sub

        ''' <summary>
        ''' Makes each row of Vars a VarsRow, so rows added through Rows can be cast back to that
        ''' type.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New VarsRow(builder)
        End Function
    End Class

    Partial Public Class VarsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' This getter has no null guard, so a row whose idVariant was never set throws
        ''' InvalidCastException here.
        ''' </summary>
        Public Property idVariant() As Integer
            Get
                Return CType(Me("idVariant"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idVariant") = value
            End Set
        End Property
        Public Property strVariable() As String
            Get
                If IsNull("strVariable") Then Return ""
                Return CType(Me("strVariable"), String)
            End Get
            Set(ByVal value As String)
                Me("strVariable") = value
            End Set
        End Property
        ''' <summary>
        ''' The default is 0, so an unset value reads as 0, the same as a stored 0.
        ''' </summary>
        Public Property nValue() As Double
            Get
                Return CType(Me("nValue"), Double)
            End Get
            Set(ByVal value As Double)
                Me("nValue") = value
            End Set
        End Property
        Public Property strUnit() As String
            Get
                If IsNull("strUnit") Then Return ""
                Return CType(Me("strUnit"), String)
            End Get
            Set(ByVal value As String)
                Me("strUnit") = value
            End Set
        End Property
    End Class

    Partial Public Class ThreadsDataTable
        Inherits TypedTable(Of ThreadsRow)

        ''' <summary>
        ''' Holds a feature name and its value as text per variant. There is no key, no default for
        ''' idVariant, and no typed New or Add method.
        ''' </summary>
        Public Sub New()
            TableName = "Threads"
            Columns.Add("idVariant", GetType(Integer))
            Columns.Add("strFeature", GetType(String)).DefaultValue = ""
            Columns.Add("strValue", GetType(String)).DefaultValue = ""
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ThreadsRow(builder)
        End Function
    End Class

    Partial Public Class ThreadsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property idVariant() As Integer
            Get
                Return CType(Me("idVariant"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idVariant") = value
            End Set
        End Property
        Public Property strFeature() As String
            Get
                If IsNull("strFeature") Then Return ""
                Return CType(Me("strFeature"), String)
            End Get
            Set(ByVal value As String)
                Me("strFeature") = value
            End Set
        End Property
        Public Property strValue() As String
            Get
                If IsNull("strValue") Then Return ""
                Return CType(Me("strValue"), String)
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property
    End Class

    Partial Public Class DASDataTable
        Inherits TypedTable(Of DASRow)

        ''' <summary>
        ''' Holds idDAS with a variable and a name. Without a key, two rows may carry the same
        ''' idDAS, and the idDAS that Dynamics rows name is checked by nothing.
        ''' </summary>
        Public Sub New()
            TableName = "DAS"
            Columns.Add("idDAS", GetType(Integer))
            Columns.Add("strVariable", GetType(String)).DefaultValue = ""
            Columns.Add("strName", GetType(String)).DefaultValue = ""
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DASRow(builder)
        End Function
    End Class

    Partial Public Class DASRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' This getter has no null guard, so reading a row whose idDAS is null throws.
        ''' </summary>
        Public Property idDAS() As Integer
            Get
                Return CType(Me("idDAS"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idDAS") = value
            End Set
        End Property
        Public Property strVariable() As String
            Get
                If IsNull("strVariable") Then Return ""
                Return CType(Me("strVariable"), String)
            End Get
            Set(ByVal value As String)
                Me("strVariable") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                If IsNull("strName") Then Return ""
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
    End Class

    Partial Public Class DynamicsDataTable
        Inherits TypedTable(Of DynamicsRow)

        ''' <summary>
        ''' Holds name and text value rows per idDAS. There is no key or relation, so the rows of
        ''' one idDAS can be found only by filtering, for instance with Select.
        ''' </summary>
        Public Sub New()
            TableName = "Dynamics"
            Columns.Add("idDAS", GetType(Integer))
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            Columns.Add("strValue", GetType(String)).DefaultValue = ""
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DynamicsRow(builder)
        End Function
    End Class

    Partial Public Class DynamicsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property idDAS() As Integer
            Get
                Return CType(Me("idDAS"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idDAS") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                If IsNull("strName") Then Return ""
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
        Public Property strValue() As String
            Get
                If IsNull("strValue") Then Return ""
                Return CType(Me("strValue"), String)
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property
    End Class

    Partial Public Class PropsDataTable
        Inherits TypedTable(Of PropsRow)

        ''' <summary>
        ''' Has no key, so rows may repeat. idProp, idVariant, nClass and nFileID have no defaults,
        ''' so a row from NewPropsRow holds nulls there until they are set, and their getters throw
        ''' meanwhile. strName and strValue start as empty text.
        ''' </summary>
        Public Sub New()
            TableName = "Props"
            Columns.Add("idProp", GetType(Integer))
            Columns.Add("idVariant", GetType(Integer))
            Columns.Add("nClass", GetType(Integer))
            Columns.Add("nFileID", GetType(Integer))
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            Columns.Add("strValue", GetType(String)).DefaultValue = ""
        End Sub

        ''' <summary>
        ''' Returns a detached PropsRow holding the defaults. It can be added with AddPropsRow once
        ''' its Integer columns are set.
        ''' </summary>
        Public Function NewPropsRow() As PropsRow
            Return CType(NewRow(), PropsRow)
        End Function
        Public Sub AddPropsRow(ByVal row As PropsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets all six columns and adds the row. With no key this never throws a
        ''' ConstraintException, so two calls with the same arguments give two equal rows.
        ''' </summary>
        Public Function AddPropsRow(ByVal idProp As Integer, ByVal idVariant As Integer, ByVal nClass As Integer, ByVal nFileID As Integer, ByVal strName As String, ByVal strValue As String) As PropsRow
            Dim r As PropsRow = NewPropsRow()
            r("idProp") = idProp
            r("idVariant") = idVariant
            r("nClass") = nClass
            r("nFileID") = nFileID
            r("strName") = strName
            r("strValue") = strValue
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PropsRow(builder)
        End Function
    End Class

    Partial Public Class PropsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property idProp() As Integer
            Get
                Return CType(Me("idProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idProp") = value
            End Set
        End Property
        Public Property idVariant() As Integer
            Get
                Return CType(Me("idVariant"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idVariant") = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer column with no default and no null guard, so a null field throws on read.
        ''' </summary>
        Public Property nClass() As Integer
            Get
                Return CType(Me("nClass"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nClass") = value
            End Set
        End Property
        Public Property nFileID() As Integer
            Get
                Return CType(Me("nFileID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nFileID") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                If IsNull("strName") Then Return ""
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
        Public Property strValue() As String
            Get
                If IsNull("strValue") Then Return ""
                Return CType(Me("strValue"), String)
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property
    End Class
End Class

''' <summary>What the generation sets, in the layout of version 5.5 (Props by the old file ids).</summary>
Partial Public Class GenStreamSet55
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to the five tables. The layout matches GenStreamSet, except that Props has
    ''' no nClass column.
    ''' </summary>
    Public Vars As VarsDataTable
    Public Threads As ThreadsDataTable
    Public DAS As DASDataTable
    Public Dynamics As DynamicsDataTable
    Public Props As PropsDataTable

    ''' <summary>
    ''' The DataSetName differs from that of GenStreamSet, so XML written from each set has its own
    ''' root element. The tables go in before InitVars finds them.
    ''' </summary>
    Public Sub New()
        MyBase.New("GenStreamSet55")
        Tables.Add(New VarsDataTable)
        Tables.Add(New ThreadsDataTable)
        Tables.Add(New DASDataTable)
        Tables.Add(New DynamicsDataTable)
        Tables.Add(New PropsDataTable)
        InitVars()
    End Sub

    ''' <summary>
    ''' Looks the tables up by name. A name that does not match a constructor's TableName leaves
    ''' that field Nothing.
    ''' </summary>
    Private Sub InitVars()
        Vars = CType(Tables("Vars"), VarsDataTable)
        Threads = CType(Tables("Threads"), ThreadsDataTable)
        DAS = CType(Tables("DAS"), DASDataTable)
        Dynamics = CType(Tables("Dynamics"), DynamicsDataTable)
        Props = CType(Tables("Props"), PropsDataTable)
    End Sub

    ''' <summary>
    ''' Points the fields at the tables that the base Clone rebuilt in the copy.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As GenStreamSet55 = CType(MyBase.Clone(), GenStreamSet55)
        c.InitVars()
        Return c
    End Function

    Partial Public Class VarsDataTable
        Inherits TypedTable(Of VarsRow)

        ''' <summary>
        ''' Has the same columns and defaults as Vars of GenStreamSet, again with no key and no
        ''' typed add method.
        ''' </summary>
        Public Sub New()
            TableName = "Vars"
            Columns.Add("idVariant", GetType(Integer))
            Columns.Add("strVariable", GetType(String)).DefaultValue = ""
            Columns.Add("nValue", GetType(Double)).DefaultValue = 0
            Columns.Add("strUnit", GetType(String)).DefaultValue = ""
        End Sub

        ''' <summary>
        ''' Every Vars row here is a GenStreamSet55.VarsRow, a type apart from GenStreamSet.VarsRow
        ''' even though the columns match.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New VarsRow(builder)
        End Function
    End Class

    Partial Public Class VarsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property idVariant() As Integer
            Get
                Return CType(Me("idVariant"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idVariant") = value
            End Set
        End Property
        Public Property strVariable() As String
            Get
                If IsNull("strVariable") Then Return ""
                Return CType(Me("strVariable"), String)
            End Get
            Set(ByVal value As String)
                Me("strVariable") = value
            End Set
        End Property
        ''' <summary>
        ''' Reads the Double, and a fresh row gives 0 from the column default. There is no null
        ''' guard.
        ''' </summary>
        Public Property nValue() As Double
            Get
                Return CType(Me("nValue"), Double)
            End Get
            Set(ByVal value As Double)
                Me("nValue") = value
            End Set
        End Property
        Public Property strUnit() As String
            Get
                If IsNull("strUnit") Then Return ""
                Return CType(Me("strUnit"), String)
            End Get
            Set(ByVal value As String)
                Me("strUnit") = value
            End Set
        End Property
    End Class

    Partial Public Class ThreadsDataTable
        Inherits TypedTable(Of ThreadsRow)

        ''' <summary>
        ''' Holds a feature and a text value per variant, with no key. The layout is the same as
        ''' Threads of GenStreamSet.
        ''' </summary>
        Public Sub New()
            TableName = "Threads"
            Columns.Add("idVariant", GetType(Integer))
            Columns.Add("strFeature", GetType(String)).DefaultValue = ""
            Columns.Add("strValue", GetType(String)).DefaultValue = ""
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ThreadsRow(builder)
        End Function
    End Class

    Partial Public Class ThreadsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property idVariant() As Integer
            Get
                Return CType(Me("idVariant"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idVariant") = value
            End Set
        End Property
        Public Property strFeature() As String
            Get
                If IsNull("strFeature") Then Return ""
                Return CType(Me("strFeature"), String)
            End Get
            Set(ByVal value As String)
                Me("strFeature") = value
            End Set
        End Property
        Public Property strValue() As String
            Get
                If IsNull("strValue") Then Return ""
                Return CType(Me("strValue"), String)
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property
    End Class

    Partial Public Class DASDataTable
        Inherits TypedTable(Of DASRow)

        ''' <summary>
        ''' Holds idDAS, a variable and a name, with no key. The layout is the same as DAS of
        ''' GenStreamSet.
        ''' </summary>
        Public Sub New()
            TableName = "DAS"
            Columns.Add("idDAS", GetType(Integer))
            Columns.Add("strVariable", GetType(String)).DefaultValue = ""
            Columns.Add("strName", GetType(String)).DefaultValue = ""
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DASRow(builder)
        End Function
    End Class

    Partial Public Class DASRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' A null idDAS throws here, because no default or key forces a value into the field.
        ''' </summary>
        Public Property idDAS() As Integer
            Get
                Return CType(Me("idDAS"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idDAS") = value
            End Set
        End Property
        Public Property strVariable() As String
            Get
                If IsNull("strVariable") Then Return ""
                Return CType(Me("strVariable"), String)
            End Get
            Set(ByVal value As String)
                Me("strVariable") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                If IsNull("strName") Then Return ""
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
    End Class

    Partial Public Class DynamicsDataTable
        Inherits TypedTable(Of DynamicsRow)

        ''' <summary>
        ''' Holds a name and a value per idDAS, with no key or relation, so the rows of one DAS can
        ''' be found only by filtering.
        ''' </summary>
        Public Sub New()
            TableName = "Dynamics"
            Columns.Add("idDAS", GetType(Integer))
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            Columns.Add("strValue", GetType(String)).DefaultValue = ""
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DynamicsRow(builder)
        End Function
    End Class

    Partial Public Class DynamicsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property idDAS() As Integer
            Get
                Return CType(Me("idDAS"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idDAS") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                If IsNull("strName") Then Return ""
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
        Public Property strValue() As String
            Get
                If IsNull("strValue") Then Return ""
                Return CType(Me("strValue"), String)
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property
    End Class

    Partial Public Class PropsDataTable
        Inherits TypedTable(Of PropsRow)

        ''' <summary>
        ''' Like Props of GenStreamSet but without nClass. There is no key, and idProp, idVariant
        ''' and nFileID start as null in a new row.
        ''' </summary>
        Public Sub New()
            TableName = "Props"
            Columns.Add("idProp", GetType(Integer))
            Columns.Add("idVariant", GetType(Integer))
            Columns.Add("nFileID", GetType(Integer))
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            Columns.Add("strValue", GetType(String)).DefaultValue = ""
        End Sub

        ''' <summary>
        ''' Returns a detached PropsRow with nulls in its three Integer columns, which must be set
        ''' before they are read.
        ''' </summary>
        Public Function NewPropsRow() As PropsRow
            Return CType(NewRow(), PropsRow)
        End Function
        ''' <summary>
        ''' With no key, Rows.Add accepts repeated rows. This table has no add method that takes
        ''' values.
        ''' </summary>
        Public Sub AddPropsRow(ByVal row As PropsRow)
            Rows.Add(row)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PropsRow(builder)
        End Function
    End Class

    Partial Public Class PropsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property idProp() As Integer
            Get
                Return CType(Me("idProp"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idProp") = value
            End Set
        End Property
        Public Property idVariant() As Integer
            Get
                Return CType(Me("idVariant"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idVariant") = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer column with no default, so the getter throws while the field is null.
        ''' </summary>
        Public Property nFileID() As Integer
            Get
                Return CType(Me("nFileID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nFileID") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                If IsNull("strName") Then Return ""
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
        Public Property strValue() As String
            Get
                If IsNull("strValue") Then Return ""
                Return CType(Me("strValue"), String)
            End Get
            Set(ByVal value As String)
                Me("strValue") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The attributes of a bolted connection part (BC) per variant.</summary>
Partial Public Class BCDataSet
    Inherits DataSet
    ''' <summary>
    ''' Var is the only table of this set. InitVars sets this field, and sets it again after Clone.
    ''' </summary>
    Public Var As VarDataTable

    ''' <summary>
    ''' Adds Var before InitVars looks it up by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("BCDataSet")
        Tables.Add(New VarDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Var = CType(Tables("Var"), VarDataTable)
    End Sub

    ''' <summary>
    ''' The base Clone rebuilds the copy's Var table, so the field is pointed at it again.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As BCDataSet = CType(MyBase.Clone(), BCDataSet)
        c.InitVars()
        Return c
    End Function

    Partial Public Class VarDataTable
        Inherits TypedTable(Of VarRow)

        ''' <summary>
        ''' Holds one value per variant and attribute, keyed by idVariant and idAttr. Variant 4 can
        ''' hold attributes 1 and 2, but a second (4, 1) throws. nValFormat and nUnit start at -1,
        ''' numVal at 0 and strVal as empty text.
        ''' </summary>
        Public Sub New()
            TableName = "Var"
            Columns.Add("idVariant", GetType(Integer))
            Columns.Add("idAttr", GetType(Integer))
            Columns.Add("strVal", GetType(String)).DefaultValue = ""
            Columns.Add("numVal", GetType(Double)).DefaultValue = 0
            Columns.Add("nValFormat", GetType(Integer)).DefaultValue = -1
            Columns.Add("nUnit", GetType(Integer)).DefaultValue = -1
            PrimaryKey = New DataColumn() {Columns("idVariant"), Columns("idAttr")}
        End Sub

        Public Function NewVarRow() As VarRow
            Return CType(NewRow(), VarRow)
        End Function
        Public Sub AddVarRow(ByVal row As VarRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets all six columns, so the -1 defaults have no effect, and adds the row. A repeated
        ''' pair throws.
        ''' </summary>
        Public Function AddVarRow(ByVal idVariant As Integer, ByVal idAttr As Integer, ByVal strVal As String, ByVal numVal As Double, ByVal nValFormat As Integer, ByVal nUnit As Integer) As VarRow
            Dim r As VarRow = NewVarRow()
            r("idVariant") = idVariant
            r("idAttr") = idAttr
            r("strVal") = strVal
            r("numVal") = numVal
            r("nValFormat") = nValFormat
            r("nUnit") = nUnit
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' The arguments follow the key order, with the variant first. Returns Nothing when the
        ''' variant has no value for that attribute.
        ''' </summary>
        Public Function FindByidVariantidAttr(ByVal idVariant As Integer, ByVal idAttr As Integer) As VarRow
            Return CType(Rows.Find(New Object() {idVariant, idAttr}), VarRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New VarRow(builder)
        End Function
    End Class

    Partial Public Class VarRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property idVariant() As Integer
            Get
                Return CType(Me("idVariant"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idVariant") = value
            End Set
        End Property
        Public Property idAttr() As Integer
            Get
                Return CType(Me("idAttr"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("idAttr") = value
            End Set
        End Property
        Public Property strVal() As String
            Get
                If IsNull("strVal") Then Return ""
                Return CType(Me("strVal"), String)
            End Get
            Set(ByVal value As String)
                Me("strVal") = value
            End Set
        End Property
        Public Property numVal() As Double
            Get
                Return CType(Me("numVal"), Double)
            End Get
            Set(ByVal value As Double)
                Me("numVal") = value
            End Set
        End Property
        ''' <summary>
        ''' A fresh row reads -1 here, not the 1 that the nValFormat columns of PropertyDataSet
        ''' start with.
        ''' </summary>
        Public Property nValFormat() As Integer
            Get
                Return CType(Me("nValFormat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nValFormat") = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer column with default -1 in a fresh row and no null guard.
        ''' </summary>
        Public Property nUnit() As Integer
            Get
                Return CType(Me("nUnit"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nUnit") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The piping data of a part: attributes, values per variant and connection point (CS), and the connection points.</summary>
Partial Public Class PipingStreamSet
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to Attr, Var and CS, set by InitVars and again after Clone. No relations
    ''' link the three tables.
    ''' </summary>
    Public Attr As AttrDataTable
    Public Var As VarDataTable
    Public CS As CSDataTable

    ''' <summary>
    ''' Adds the tables, after which InitVars finds them by the names Attr, Var and CS.
    ''' </summary>
    Public Sub New()
        MyBase.New("PipingStreamSet")
        Tables.Add(New AttrDataTable)
        Tables.Add(New VarDataTable)
        Tables.Add(New CSDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Attr = CType(Tables("Attr"), AttrDataTable)
        Var = CType(Tables("Var"), VarDataTable)
        CS = CType(Tables("CS"), CSDataTable)
    End Sub

    ''' <summary>
    ''' Points the fields at the copy's tables, which the base Clone rebuilds.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As PipingStreamSet = CType(MyBase.Clone(), PipingStreamSet)
        c.InitVars()
        Return c
    End Function

    Partial Public Class AttrDataTable
        Inherits TypedTable(Of AttrRow)

        ''' <summary>
        ''' Holds attributes keyed by their name strAttr. A table compares text case-insensitively
        ''' unless CaseSensitive is set, so the names DN and dn count as one key and the second of
        ''' them throws. iAttr has no default, the unit columns start at 0 and the custom unit as
        ''' empty text.
        ''' </summary>
        Public Sub New()
            TableName = "Attr"
            Columns.Add("strAttr", GetType(String))
            Columns.Add("nUnitClass", GetType(Integer)).DefaultValue = 0
            Columns.Add("nUnit", GetType(Integer)).DefaultValue = 0
            Columns.Add("strCustomUnit", GetType(String)).DefaultValue = ""
            Columns.Add("iAttr", GetType(Integer))
            PrimaryKey = New DataColumn() {Columns("strAttr")}
        End Sub

        Public Function NewAttrRow() As AttrRow
            Return CType(NewRow(), AttrRow)
        End Function
        Public Sub AddAttrRow(ByVal row As AttrRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets all five columns and adds the row. A name that is already present in any letter
        ''' case throws a ConstraintException.
        ''' </summary>
        Public Function AddAttrRow(ByVal strAttr As String, ByVal nUnitClass As Integer, ByVal nUnit As Integer, ByVal strCustomUnit As String, ByVal iAttr As Integer) As AttrRow
            Dim r As AttrRow = NewAttrRow()
            r("strAttr") = strAttr
            r("nUnitClass") = nUnitClass
            r("nUnit") = nUnit
            r("strCustomUnit") = strCustomUnit
            r("iAttr") = iAttr
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Searches by name under the table's case rule, so searching for dn also finds DN. Returns
        ''' Nothing when no attribute has that name.
        ''' </summary>
        Public Function FindBystrAttr(ByVal strAttr As String) As AttrRow
            Return CType(Rows.Find(New Object() {strAttr}), AttrRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New AttrRow(builder)
        End Function
    End Class

    Partial Public Class AttrRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' Reads empty text for null, but a row in the table always has a name, because the key
        ''' forbids nulls.
        ''' </summary>
        Public Property strAttr() As String
            Get
                If IsNull("strAttr") Then Return ""
                Return CType(Me("strAttr"), String)
            End Get
            Set(ByVal value As String)
                Me("strAttr") = value
            End Set
        End Property
        Public Property nUnitClass() As Integer
            Get
                Return CType(Me("nUnitClass"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nUnitClass") = value
            End Set
        End Property
        Public Property nUnit() As Integer
            Get
                Return CType(Me("nUnit"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nUnit") = value
            End Set
        End Property
        Public Property strCustomUnit() As String
            Get
                If IsNull("strCustomUnit") Then Return ""
                Return CType(Me("strCustomUnit"), String)
            End Get
            Set(ByVal value As String)
                Me("strCustomUnit") = value
            End Set
        End Property
        ''' <summary>
        ''' This column has no default and the getter has no null guard, so a row whose iAttr was
        ''' never set throws here.
        ''' </summary>
        Public Property iAttr() As Integer
            Get
                Return CType(Me("iAttr"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iAttr") = value
            End Set
        End Property
    End Class

    Partial Public Class VarDataTable
        Inherits TypedTable(Of VarRow)

        ''' <summary>
        ''' Holds values per variant, connection point and attribute, keyed by iVar, iCS and
        ''' strAttr, so (1, 0, DN) and (1, 1, DN) are two rows. strAttr is compared without regard
        ''' to letter case here too, and no relation checks strAttr against Attr or iCS against CS.
        ''' </summary>
        Public Sub New()
            TableName = "Var"
            Columns.Add("iVar", GetType(Integer))
            Columns.Add("iCS", GetType(Integer))
            Columns.Add("strAttr", GetType(String))
            Columns.Add("strVal", GetType(String)).DefaultValue = ""
            Columns.Add("numVal", GetType(Double)).DefaultValue = 0
            Columns.Add("nValFormat", GetType(Integer)).DefaultValue = 1
            PrimaryKey = New DataColumn() {Columns("iVar"), Columns("iCS"), Columns("strAttr")}
        End Sub

        Public Function NewVarRow() As VarRow
            Return CType(NewRow(), VarRow)
        End Function
        Public Sub AddVarRow(ByVal row As VarRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets every column and adds the row. A triple that is already present throws, and nothing
        ''' is added.
        ''' </summary>
        Public Function AddVarRow(ByVal iVar As Integer, ByVal iCS As Integer, ByVal strAttr As String, ByVal strVal As String, ByVal numVal As Double, ByVal nValFormat As Integer) As VarRow
            Dim r As VarRow = NewVarRow()
            r("iVar") = iVar
            r("iCS") = iCS
            r("strAttr") = strAttr
            r("strVal") = strVal
            r("numVal") = numVal
            r("nValFormat") = nValFormat
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' The arguments follow the key order. Returns Nothing when the variant has no value for
        ''' that attribute at that point.
        ''' </summary>
        Public Function FindByiVariCSstrAttr(ByVal iVar As Integer, ByVal iCS As Integer, ByVal strAttr As String) As VarRow
            Return CType(Rows.Find(New Object() {iVar, iCS, strAttr}), VarRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New VarRow(builder)
        End Function
    End Class

    Partial Public Class VarRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iVar() As Integer
            Get
                Return CType(Me("iVar"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iVar") = value
            End Set
        End Property
        Public Property iCS() As Integer
            Get
                Return CType(Me("iCS"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iCS") = value
            End Set
        End Property
        Public Property strAttr() As String
            Get
                If IsNull("strAttr") Then Return ""
                Return CType(Me("strAttr"), String)
            End Get
            Set(ByVal value As String)
                Me("strAttr") = value
            End Set
        End Property
        Public Property strVal() As String
            Get
                If IsNull("strVal") Then Return ""
                Return CType(Me("strVal"), String)
            End Get
            Set(ByVal value As String)
                Me("strVal") = value
            End Set
        End Property
        Public Property numVal() As Double
            Get
                Return CType(Me("numVal"), Double)
            End Get
            Set(ByVal value As Double)
                Me("numVal") = value
            End Set
        End Property
        ''' <summary>
        ''' The default is 1 in a fresh row. This Integer getter has no null guard.
        ''' </summary>
        Public Property nValFormat() As Integer
            Get
                Return CType(Me("nValFormat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("nValFormat") = value
            End Set
        End Property
    End Class

    Partial Public Class CSDataTable
        Inherits TypedTable(Of CSRow)

        ''' <summary>
        ''' Holds one row per connection point number iCS, whose name starts as empty text.
        ''' </summary>
        Public Sub New()
            TableName = "CS"
            Columns.Add("iCS", GetType(Integer))
            Columns.Add("strName", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("iCS")}
        End Sub

        Public Function NewCSRow() As CSRow
            Return CType(NewRow(), CSRow)
        End Function
        Public Sub AddCSRow(ByVal row As CSRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds a point with its name. A repeated iCS throws a ConstraintException.
        ''' </summary>
        Public Function AddCSRow(ByVal iCS As Integer, ByVal strName As String) As CSRow
            Dim r As CSRow = NewCSRow()
            r("iCS") = iCS
            r("strName") = strName
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Returns Nothing when no point has this number.
        ''' </summary>
        Public Function FindByiCS(ByVal iCS As Integer) As CSRow
            Return CType(Rows.Find(New Object() {iCS}), CSRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CSRow(builder)
        End Function
    End Class

    Partial Public Class CSRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property iCS() As Integer
            Get
                Return CType(Me("iCS"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("iCS") = value
            End Set
        End Property
        Public Property strName() As String
            Get
                If IsNull("strName") Then Return ""
                Return CType(Me("strName"), String)
            End Get
            Set(ByVal value As String)
                Me("strName") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The organizer configuration of a document (title block, list boxes, history, options) as it is stored in its file properties.</summary>
Partial Public Class OrgConfig
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to the nine tables. InitVars sets them after the tables and relations exist,
    ''' and sets them again after Clone.
    ''' </summary>
    Public DrawingHeader As DrawingHeaderDataTable
    Public ListBoxes As ListBoxesDataTable
    Public ListBoxesDefaults As ListBoxesDefaultsDataTable
    Public ArchiveHeader As ArchiveHeaderDataTable
    Public Archive As ArchiveDataTable
    Public ArchiveOptions As ArchiveOptionsDataTable
    Public Generators As GeneratorsDataTable
    Public Options As OptionsDataTable
    Public Versions As VersionsDataTable

    ''' <summary>
    ''' All nine tables must be added before the relations, because each Relations.Add names columns
    ''' of tables that are already in the set.
    ''' </summary>
    Public Sub New()
        MyBase.New("OrgConfig")
        Tables.Add(New DrawingHeaderDataTable)
        Tables.Add(New ListBoxesDataTable)
        Tables.Add(New ListBoxesDefaultsDataTable)
        Tables.Add(New ArchiveHeaderDataTable)
        Tables.Add(New ArchiveDataTable)
        Tables.Add(New ArchiveOptionsDataTable)
        Tables.Add(New GeneratorsDataTable)
        Tables.Add(New OptionsDataTable)
        Tables.Add(New VersionsDataTable)
        ' Each relation also creates a foreign key on the child table, so a ListBoxes row whose
        ' ID_DH is not in DrawingHeader is refused, and removing a DrawingHeader row removes its
        ' child rows. Nested makes WriteXml write the child rows inside the element of their
        ' parent.
        Relations.Add("ListboxItems", Tables("DrawingHeader").Columns("ID_DH"), Tables("ListBoxes").Columns("ID_DH")).Nested = True
        ' The same kind of relation for ListBoxesDefaults, with the same foreign key and cascade.
        ' Its rows are nested under the DrawingHeader element in XML.
        Relations.Add("ListboxDefaults", Tables("DrawingHeader").Columns("ID_DH"), Tables("ListBoxesDefaults").Columns("ID_DH")).Nested = True
        ' Archive rows belong to an ArchiveHeader row through ID_AH, with the same foreign key
        ' check and cascade, and are written nested in XML.
        Relations.Add("ArchiveItems", Tables("ArchiveHeader").Columns("ID_AH"), Tables("Archive").Columns("ID_AH")).Nested = True
        InitVars()
    End Sub

    Private Sub InitVars()
        DrawingHeader = CType(Tables("DrawingHeader"), DrawingHeaderDataTable)
        ListBoxes = CType(Tables("ListBoxes"), ListBoxesDataTable)
        ListBoxesDefaults = CType(Tables("ListBoxesDefaults"), ListBoxesDefaultsDataTable)
        ArchiveHeader = CType(Tables("ArchiveHeader"), ArchiveHeaderDataTable)
        Archive = CType(Tables("Archive"), ArchiveDataTable)
        ArchiveOptions = CType(Tables("ArchiveOptions"), ArchiveOptionsDataTable)
        Generators = CType(Tables("Generators"), GeneratorsDataTable)
        Options = CType(Tables("Options"), OptionsDataTable)
        Versions = CType(Tables("Versions"), VersionsDataTable)
    End Sub

    ''' <summary>
    ''' The base Clone rebuilds the tables and relations in the copy, so the fields are pointed at
    ''' the copy's tables.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As OrgConfig = CType(MyBase.Clone(), OrgConfig)
        c.InitVars()
        Return c
    End Function

    Partial Public Class DrawingHeaderDataTable
        Inherits TypedTable(Of DrawingHeaderRow)

        ''' <summary>
        ''' Keyed by ID_DH, which counts up by itself from 0, so the first three rows added get 0, 1
        ''' and 2. The Short columns start at 0 and the text columns as empty text.
        ''' </summary>
        Public Sub New()
            TableName = "DrawingHeader"
            Columns.Add("ID_DH", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns.Add("TextList", GetType(Short)).DefaultValue = 0
            Columns.Add("Type", GetType(Short)).DefaultValue = 0
            Columns.Add("Character", GetType(Short)).DefaultValue = 0
            Columns.Add("Optional", GetType(Short)).DefaultValue = 0
            Columns.Add("Property", GetType(Short)).DefaultValue = 0
            Columns.Add("PropertyCustom", GetType(String)).DefaultValue = ""
            Columns.Add("ExtProgram", GetType(String)).DefaultValue = ""
            Columns.Add("Content", GetType(String)).DefaultValue = ""
            ' AutoIncrement fills ID_DH in each new row, which is why AddDrawingHeaderRow never
            ' sets it. A row given an explicit ID_DH that is already in use still throws when it
            ' is added.
            Columns("ID_DH").AutoIncrement = True
            Columns("ID_DH").AutoIncrementSeed = 0
            PrimaryKey = New DataColumn() {Columns("ID_DH")}
        End Sub

        Public Function NewDrawingHeaderRow() As DrawingHeaderRow
            Return CType(NewRow(), DrawingHeaderRow)
        End Function
        Public Sub AddDrawingHeaderRow(ByVal row As DrawingHeaderRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets every field except ID_DH, which the auto-increment already gave the row. The row is
        ''' added and returned, so it can be passed as the parent to AddListBoxesRow and
        ''' AddListBoxesDefaultsRow.
        ''' </summary>
        Public Function AddDrawingHeaderRow(ByVal Name As String, ByVal TextList As Short, ByVal [Type] As Short, ByVal Character As Short, ByVal [Optional] As Short, ByVal [Property] As Short, ByVal PropertyCustom As String, ByVal ExtProgram As String, ByVal Content As String) As DrawingHeaderRow
            Dim r As DrawingHeaderRow = NewDrawingHeaderRow()
            r("Name") = Name
            r("TextList") = TextList
            r("Type") = [Type]
            r("Character") = Character
            r("Optional") = [Optional]
            r("Property") = [Property]
            r("PropertyCustom") = PropertyCustom
            r("ExtProgram") = ExtProgram
            r("Content") = Content
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DrawingHeaderRow(builder)
        End Function
    End Class

    Partial Public Class DrawingHeaderRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
        ''' <summary>
        ''' A Short column with default 0 and no null guard, so a null field throws on read.
        ''' </summary>
        Public Property TextList() As Short
            Get
                Return CType(Me("TextList"), Short)
            End Get
            Set(ByVal value As Short)
                Me("TextList") = value
            End Set
        End Property
        Public Property [Type]() As Short
            Get
                Return CType(Me("Type"), Short)
            End Get
            Set(ByVal value As Short)
                Me("Type") = value
            End Set
        End Property
        Public Property Character() As Short
            Get
                Return CType(Me("Character"), Short)
            End Get
            Set(ByVal value As Short)
                Me("Character") = value
            End Set
        End Property
        Public Property [Optional]() As Short
            Get
                Return CType(Me("Optional"), Short)
            End Get
            Set(ByVal value As Short)
                Me("Optional") = value
            End Set
        End Property
        Public Property [Property]() As Short
            Get
                Return CType(Me("Property"), Short)
            End Get
            Set(ByVal value As Short)
                Me("Property") = value
            End Set
        End Property
        Public Property PropertyCustom() As String
            Get
                If IsNull("PropertyCustom") Then Return ""
                Return CType(Me("PropertyCustom"), String)
            End Get
            Set(ByVal value As String)
                Me("PropertyCustom") = value
            End Set
        End Property
        Public Property ExtProgram() As String
            Get
                If IsNull("ExtProgram") Then Return ""
                Return CType(Me("ExtProgram"), String)
            End Get
            Set(ByVal value As String)
                Me("ExtProgram") = value
            End Set
        End Property
        Public Property Content() As String
            Get
                If IsNull("Content") Then Return ""
                Return CType(Me("Content"), String)
            End Get
            Set(ByVal value As String)
                Me("Content") = value
            End Set
        End Property
    End Class

    Partial Public Class ListBoxesDataTable
        Inherits TypedTable(Of ListBoxesRow)

        ''' <summary>
        ''' Rows linked to a DrawingHeader row by ID_DH through the ListboxItems relation. There is
        ''' no key, so one header row may hold the same LBItem twice.
        ''' </summary>
        Public Sub New()
            TableName = "ListBoxes"
            Columns.Add("ID_DH", GetType(Integer))
            Columns.Add("LBItem", GetType(String)).DefaultValue = ""
        End Sub

        Public Function NewListBoxesRow() As ListBoxesRow
            Return CType(NewRow(), ListBoxesRow)
        End Function
        Public Sub AddListBoxesRow(ByVal row As ListBoxesRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Copies ID_DH from the parent row. The parent must already be in DrawingHeader, or the
        ''' foreign key refuses the add.
        ''' </summary>
        Public Function AddListBoxesRow(ByVal parentRow As DrawingHeaderRow, ByVal LBItem As String) As ListBoxesRow
            Dim r As ListBoxesRow = NewListBoxesRow()
            r("ID_DH") = parentRow("ID_DH")
            r("LBItem") = LBItem
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ListBoxesRow(builder)
        End Function
    End Class

    Partial Public Class ListBoxesRow
        Inherits DataRow
        ''' <summary>
        ''' This row class has no typed property for ID_DH. The value is read through the item
        ''' indexer or reached through the relation's parent row.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property LBItem() As String
            Get
                If IsNull("LBItem") Then Return ""
                Return CType(Me("LBItem"), String)
            End Get
            Set(ByVal value As String)
                Me("LBItem") = value
            End Set
        End Property
    End Class

    Partial Public Class ListBoxesDefaultsDataTable
        Inherits TypedTable(Of ListBoxesDefaultsRow)

        ''' <summary>
        ''' Rows tied to a DrawingHeader row through the ListboxDefaults relation on ID_DH. There is
        ''' no key, so one header row may have several of them.
        ''' </summary>
        Public Sub New()
            TableName = "ListBoxesDefaults"
            Columns.Add("ID_DH", GetType(Integer))
            Columns.Add("Default", GetType(String)).DefaultValue = ""
        End Sub

        Public Function NewListBoxesDefaultsRow() As ListBoxesDefaultsRow
            Return CType(NewRow(), ListBoxesDefaultsRow)
        End Function
        Public Sub AddListBoxesDefaultsRow(ByVal row As ListBoxesDefaultsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Takes ID_DH from the parent row, and the add fails if that parent is not in
        ''' DrawingHeader.
        ''' </summary>
        Public Function AddListBoxesDefaultsRow(ByVal parentRow As DrawingHeaderRow, ByVal [Default] As String) As ListBoxesDefaultsRow
            Dim r As ListBoxesDefaultsRow = NewListBoxesDefaultsRow()
            r("ID_DH") = parentRow("ID_DH")
            r("Default") = [Default]
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ListBoxesDefaultsRow(builder)
        End Function
    End Class

    Partial Public Class ListBoxesDefaultsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' The name is bracketed because Default is a keyword in Visual Basic. The column itself is
        ''' named Default.
        ''' </summary>
        Public Property [Default]() As String
            Get
                If IsNull("Default") Then Return ""
                Return CType(Me("Default"), String)
            End Get
            Set(ByVal value As String)
                Me("Default") = value
            End Set
        End Property
    End Class

    Partial Public Class ArchiveHeaderDataTable
        Inherits TypedTable(Of ArchiveHeaderRow)

        ''' <summary>
        ''' Keyed by ID_AH, which the auto-increment fills from 0 upward, one value per row added.
        ''' Name starts as empty text and Property at 0.
        ''' </summary>
        Public Sub New()
            TableName = "ArchiveHeader"
            Columns.Add("ID_AH", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns.Add("Property", GetType(Short)).DefaultValue = 0
            Columns("ID_AH").AutoIncrement = True
            Columns("ID_AH").AutoIncrementSeed = 0
            PrimaryKey = New DataColumn() {Columns("ID_AH")}
        End Sub

        Public Function NewArchiveHeaderRow() As ArchiveHeaderRow
            Return CType(NewRow(), ArchiveHeaderRow)
        End Function
        Public Sub AddArchiveHeaderRow(ByVal row As ArchiveHeaderRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets the name and Property and adds the row. ID_AH comes from the auto-increment, and
        ''' the returned row is the parent to pass to AddArchiveRow.
        ''' </summary>
        Public Function AddArchiveHeaderRow(ByVal Name As String, ByVal [Property] As Short) As ArchiveHeaderRow
            Dim r As ArchiveHeaderRow = NewArchiveHeaderRow()
            r("Name") = Name
            r("Property") = [Property]
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ArchiveHeaderRow(builder)
        End Function
    End Class

    Partial Public Class ArchiveHeaderRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
        Public Property [Property]() As Short
            Get
                Return CType(Me("Property"), Short)
            End Get
            Set(ByVal value As Short)
                Me("Property") = value
            End Set
        End Property
    End Class

    Partial Public Class ArchiveDataTable
        Inherits TypedTable(Of ArchiveRow)

        ''' <summary>
        ''' Rows of an ArchiveHeader, linked by ID_AH through the ArchiveItems relation. There is no
        ''' key, and ID_Row has no default, so one header may hold two rows with the same ID_Row.
        ''' </summary>
        Public Sub New()
            TableName = "Archive"
            Columns.Add("ID_AH", GetType(Integer))
            Columns.Add("ID_Row", GetType(Short))
            Columns.Add("Content", GetType(String)).DefaultValue = ""
        End Sub

        Public Function NewArchiveRow() As ArchiveRow
            Return CType(NewRow(), ArchiveRow)
        End Function
        Public Sub AddArchiveRow(ByVal row As ArchiveRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Takes ID_AH from the parent row, which must already be in ArchiveHeader or the foreign
        ''' key refuses the add.
        ''' </summary>
        Public Function AddArchiveRow(ByVal parentRow As ArchiveHeaderRow, ByVal ID_Row As Short, ByVal Content As String) As ArchiveRow
            Dim r As ArchiveRow = NewArchiveRow()
            r("ID_AH") = parentRow("ID_AH")
            r("ID_Row") = ID_Row
            r("Content") = Content
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ArchiveRow(builder)
        End Function
    End Class

    Partial Public Class ArchiveRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' A Short column with no default, so a row added without it throws on this read.
        ''' </summary>
        Public Property ID_Row() As Short
            Get
                Return CType(Me("ID_Row"), Short)
            End Get
            Set(ByVal value As Short)
                Me("ID_Row") = value
            End Set
        End Property
        Public Property Content() As String
            Get
                If IsNull("Content") Then Return ""
                Return CType(Me("Content"), String)
            End Get
            Set(ByVal value As String)
                Me("Content") = value
            End Set
        End Property
    End Class

    Partial Public Class ArchiveOptionsDataTable
        Inherits TypedTable(Of ArchiveOptionsRow)

        ''' <summary>
        ''' Has no key and no defaults, so a row from NewArchiveOptionsRow holds nulls until each
        ''' column is set, and reading any of them throws until then.
        ''' </summary>
        Public Sub New()
            TableName = "ArchiveOptions"
            Columns.Add("Activated", GetType(Boolean))
            Columns.Add("RowsCount", GetType(Short))
            Columns.Add("ColumnsCount", GetType(Short))
            Columns.Add("ArchRevsCount", GetType(Short))
        End Sub

        Public Function NewArchiveOptionsRow() As ArchiveOptionsRow
            Return CType(NewRow(), ArchiveOptionsRow)
        End Function
        Public Sub AddArchiveOptionsRow(ByVal row As ArchiveOptionsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets all four columns and adds the row. Nothing limits the table to a single row.
        ''' </summary>
        Public Function AddArchiveOptionsRow(ByVal Activated As Boolean, ByVal RowsCount As Short, ByVal ColumnsCount As Short, ByVal ArchRevsCount As Short) As ArchiveOptionsRow
            Dim r As ArchiveOptionsRow = NewArchiveOptionsRow()
            r("Activated") = Activated
            r("RowsCount") = RowsCount
            r("ColumnsCount") = ColumnsCount
            r("ArchRevsCount") = ArchRevsCount
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ArchiveOptionsRow(builder)
        End Function
    End Class

    Partial Public Class ArchiveOptionsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Activated() As Boolean
            Get
                Return CType(Me("Activated"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Activated") = value
            End Set
        End Property
        Public Property RowsCount() As Short
            Get
                Return CType(Me("RowsCount"), Short)
            End Get
            Set(ByVal value As Short)
                Me("RowsCount") = value
            End Set
        End Property
        Public Property ColumnsCount() As Short
            Get
                Return CType(Me("ColumnsCount"), Short)
            End Get
            Set(ByVal value As Short)
                Me("ColumnsCount") = value
            End Set
        End Property
        Public Property ArchRevsCount() As Short
            Get
                Return CType(Me("ArchRevsCount"), Short)
            End Get
            Set(ByVal value As Short)
                Me("ArchRevsCount") = value
            End Set
        End Property
    End Class

    Partial Public Class GeneratorsDataTable
        Inherits TypedTable(Of GeneratorsRow)

        ''' <summary>
        ''' Each row holds a flag and three texts, with no key and no defaults. The text getters
        ''' read empty text for null, while the User getter throws.
        ''' </summary>
        Public Sub New()
            TableName = "Generators"
            Columns.Add("User", GetType(Boolean))
            Columns.Add("Program", GetType(String))
            Columns.Add("Parameter", GetType(String))
            Columns.Add("Folder", GetType(String))
        End Sub

        Public Function NewGeneratorsRow() As GeneratorsRow
            Return CType(NewRow(), GeneratorsRow)
        End Function
        Public Sub AddGeneratorsRow(ByVal row As GeneratorsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds a row holding all four values. Without a key, a repeated row is accepted.
        ''' </summary>
        Public Function AddGeneratorsRow(ByVal User As Boolean, ByVal Program As String, ByVal Parameter As String, ByVal Folder As String) As GeneratorsRow
            Dim r As GeneratorsRow = NewGeneratorsRow()
            r("User") = User
            r("Program") = Program
            r("Parameter") = Parameter
            r("Folder") = Folder
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New GeneratorsRow(builder)
        End Function
    End Class

    Partial Public Class GeneratorsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' A Boolean column with no default, so a null field throws on read.
        ''' </summary>
        Public Property User() As Boolean
            Get
                Return CType(Me("User"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("User") = value
            End Set
        End Property
        Public Property Program() As String
            Get
                If IsNull("Program") Then Return ""
                Return CType(Me("Program"), String)
            End Get
            Set(ByVal value As String)
                Me("Program") = value
            End Set
        End Property
        Public Property Parameter() As String
            Get
                If IsNull("Parameter") Then Return ""
                Return CType(Me("Parameter"), String)
            End Get
            Set(ByVal value As String)
                Me("Parameter") = value
            End Set
        End Property
        Public Property Folder() As String
            Get
                If IsNull("Folder") Then Return ""
                Return CType(Me("Folder"), String)
            End Get
            Set(ByVal value As String)
                Me("Folder") = value
            End Set
        End Property
    End Class

    Partial Public Class OptionsDataTable
        Inherits TypedTable(Of OptionsRow)

        ''' <summary>
        ''' Holds option flags and one Short mode, with no key and no defaults. All nine getters
        ''' throw on a null field, while AddOptionsRow sets each column.
        ''' </summary>
        Public Sub New()
            TableName = "Options"
            Columns.Add("AscendingOrder", GetType(Boolean))
            Columns.Add("DoNotFillExt", GetType(Boolean))
            Columns.Add("TakeOverFileName", GetType(Boolean))
            Columns.Add("ShowEdit", GetType(Boolean))
            Columns.Add("ShowDelete", GetType(Boolean))
            Columns.Add("FirstEditRowMode", GetType(Short))
            Columns.Add("ImportHistory", GetType(Boolean))
            Columns.Add("RegisterInDB", GetType(Boolean))
            Columns.Add("ExposeHistory", GetType(Boolean))
        End Sub

        Public Function NewOptionsRow() As OptionsRow
            Return CType(NewRow(), OptionsRow)
        End Function
        Public Sub AddOptionsRow(ByVal row As OptionsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets all nine columns and adds the row. With no key, a second call adds a second row.
        ''' </summary>
        Public Function AddOptionsRow(ByVal AscendingOrder As Boolean, ByVal DoNotFillExt As Boolean, ByVal TakeOverFileName As Boolean, ByVal ShowEdit As Boolean, ByVal ShowDelete As Boolean, ByVal FirstEditRowMode As Short, ByVal ImportHistory As Boolean, ByVal RegisterInDB As Boolean, ByVal ExposeHistory As Boolean) As OptionsRow
            Dim r As OptionsRow = NewOptionsRow()
            r("AscendingOrder") = AscendingOrder
            r("DoNotFillExt") = DoNotFillExt
            r("TakeOverFileName") = TakeOverFileName
            r("ShowEdit") = ShowEdit
            r("ShowDelete") = ShowDelete
            r("FirstEditRowMode") = FirstEditRowMode
            r("ImportHistory") = ImportHistory
            r("RegisterInDB") = RegisterInDB
            r("ExposeHistory") = ExposeHistory
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New OptionsRow(builder)
        End Function
    End Class

    Partial Public Class OptionsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property AscendingOrder() As Boolean
            Get
                Return CType(Me("AscendingOrder"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AscendingOrder") = value
            End Set
        End Property
        Public Property DoNotFillExt() As Boolean
            Get
                Return CType(Me("DoNotFillExt"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DoNotFillExt") = value
            End Set
        End Property
        Public Property TakeOverFileName() As Boolean
            Get
                Return CType(Me("TakeOverFileName"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("TakeOverFileName") = value
            End Set
        End Property
        Public Property ShowEdit() As Boolean
            Get
                Return CType(Me("ShowEdit"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowEdit") = value
            End Set
        End Property
        Public Property ShowDelete() As Boolean
            Get
                Return CType(Me("ShowDelete"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowDelete") = value
            End Set
        End Property
        ''' <summary>
        ''' A Short column, unlike the Boolean columns beside it, and its getter has no null guard.
        ''' </summary>
        Public Property FirstEditRowMode() As Short
            Get
                Return CType(Me("FirstEditRowMode"), Short)
            End Get
            Set(ByVal value As Short)
                Me("FirstEditRowMode") = value
            End Set
        End Property
        Public Property ImportHistory() As Boolean
            Get
                Return CType(Me("ImportHistory"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ImportHistory") = value
            End Set
        End Property
        Public Property RegisterInDB() As Boolean
            Get
                Return CType(Me("RegisterInDB"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("RegisterInDB") = value
            End Set
        End Property
        Public Property ExposeHistory() As Boolean
            Get
                Return CType(Me("ExposeHistory"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ExposeHistory") = value
            End Set
        End Property
    End Class

    Partial Public Class VersionsDataTable
        Inherits TypedTable(Of VersionsRow)

        ''' <summary>
        ''' Created and LastSaved are kept as text, not as dates, with no key and no default.
        ''' </summary>
        Public Sub New()
            TableName = "Versions"
            Columns.Add("Created", GetType(String))
            Columns.Add("LastSaved", GetType(String))
        End Sub

        Public Function NewVersionsRow() As VersionsRow
            Return CType(NewRow(), VersionsRow)
        End Function
        Public Sub AddVersionsRow(ByVal row As VersionsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds a row with both texts. Without a key, repeated rows are kept.
        ''' </summary>
        Public Function AddVersionsRow(ByVal Created As String, ByVal LastSaved As String) As VersionsRow
            Dim r As VersionsRow = NewVersionsRow()
            r("Created") = Created
            r("LastSaved") = LastSaved
            Rows.Add(r)
            Return r
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New VersionsRow(builder)
        End Function
    End Class

    Partial Public Class VersionsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' Returns the text as it is stored, or empty text when the field is null. No date parsing
        ''' is done here.
        ''' </summary>
        Public Property Created() As String
            Get
                If IsNull("Created") Then Return ""
                Return CType(Me("Created"), String)
            End Get
            Set(ByVal value As String)
                Me("Created") = value
            End Set
        End Property
        Public Property LastSaved() As String
            Get
                If IsNull("LastSaved") Then Return ""
                Return CType(Me("LastSaved"), String)
            End Get
            Set(ByVal value As String)
                Me("LastSaved") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The templates and choice lists of the organizer grids: the localised names of text lists, types, optionals and properties with their stored ids.</summary>
Partial Public Class OrgTables
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to the nine tables, set by InitVars and again on Clone. No relations are
    ''' created between these tables.
    ''' </summary>
    Public DrawingHeader As DrawingHeaderDataTable
    Public DrawingHeaderSecond As DrawingHeaderSecondDataTable
    Public ListBoxes As ListBoxesDataTable
    Public Archive As ArchiveDataTable
    Public ArchiveSecond As ArchiveSecondDataTable
    Public TextLists As TextListsDataTable
    Public Types As TypesDataTable
    Public Optionals As OptionalsDataTable
    Public Properties As PropertiesDataTable

    ''' <summary>
    ''' The DataSetName OrgTables names the root XML element. The tables must be added before
    ''' InitVars.
    ''' </summary>
    Public Sub New()
        MyBase.New("OrgTables")
        Tables.Add(New DrawingHeaderDataTable)
        Tables.Add(New DrawingHeaderSecondDataTable)
        Tables.Add(New ListBoxesDataTable)
        Tables.Add(New ArchiveDataTable)
        Tables.Add(New ArchiveSecondDataTable)
        Tables.Add(New TextListsDataTable)
        Tables.Add(New TypesDataTable)
        Tables.Add(New OptionalsDataTable)
        Tables.Add(New PropertiesDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        DrawingHeader = CType(Tables("DrawingHeader"), DrawingHeaderDataTable)
        DrawingHeaderSecond = CType(Tables("DrawingHeaderSecond"), DrawingHeaderSecondDataTable)
        ListBoxes = CType(Tables("ListBoxes"), ListBoxesDataTable)
        Archive = CType(Tables("Archive"), ArchiveDataTable)
        ArchiveSecond = CType(Tables("ArchiveSecond"), ArchiveSecondDataTable)
        TextLists = CType(Tables("TextLists"), TextListsDataTable)
        Types = CType(Tables("Types"), TypesDataTable)
        Optionals = CType(Tables("Optionals"), OptionalsDataTable)
        Properties = CType(Tables("Properties"), PropertiesDataTable)
    End Sub

    ''' <summary>
    ''' Points the fields at the tables that the base Clone rebuilds in the copy.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As OrgTables = CType(MyBase.Clone(), OrgTables)
        c.InitVars()
        Return c
    End Function

    Partial Public Class DrawingHeaderDataTable
        Inherits TypedTable(Of DrawingHeaderRow)

        ''' <summary>
        ''' Every column here is text, including TextList, Type, Character, Optional and Property,
        ''' which are Short in OrgConfig.DrawingHeader. There is no key and no default, so unset
        ''' fields read as empty text.
        ''' </summary>
        Public Sub New()
            TableName = "DrawingHeader"
            Columns.Add("Number", GetType(String))
            Columns.Add("Name", GetType(String))
            Columns.Add("TextList", GetType(String))
            Columns.Add("Type", GetType(String))
            Columns.Add("Character", GetType(String))
            Columns.Add("Optional", GetType(String))
            Columns.Add("Property", GetType(String))
            Columns.Add("ExtProgram", GetType(String))
            Columns.Add("Content", GetType(String))
        End Sub

        Public Function NewDrawingHeaderRow() As DrawingHeaderRow
            Return CType(NewRow(), DrawingHeaderRow)
        End Function
        ''' <summary>
        ''' Without a key, Rows.Add accepts any row, repeated rows included.
        ''' </summary>
        Public Sub AddDrawingHeaderRow(ByVal row As DrawingHeaderRow)
            Rows.Add(row)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DrawingHeaderRow(builder)
        End Function
    End Class

    Partial Public Class DrawingHeaderRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Number() As String
            Get
                If IsNull("Number") Then Return ""
                Return CType(Me("Number"), String)
            End Get
            Set(ByVal value As String)
                Me("Number") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
        Public Property TextList() As String
            Get
                If IsNull("TextList") Then Return ""
                Return CType(Me("TextList"), String)
            End Get
            Set(ByVal value As String)
                Me("TextList") = value
            End Set
        End Property
        ''' <summary>
        ''' The name is bracketed because Type is a keyword. The column is named Type.
        ''' </summary>
        Public Property [Type]() As String
            Get
                If IsNull("Type") Then Return ""
                Return CType(Me("Type"), String)
            End Get
            Set(ByVal value As String)
                Me("Type") = value
            End Set
        End Property
        Public Property Character() As String
            Get
                If IsNull("Character") Then Return ""
                Return CType(Me("Character"), String)
            End Get
            Set(ByVal value As String)
                Me("Character") = value
            End Set
        End Property
        Public Property [Optional]() As String
            Get
                If IsNull("Optional") Then Return ""
                Return CType(Me("Optional"), String)
            End Get
            Set(ByVal value As String)
                Me("Optional") = value
            End Set
        End Property
        Public Property [Property]() As String
            Get
                If IsNull("Property") Then Return ""
                Return CType(Me("Property"), String)
            End Get
            Set(ByVal value As String)
                Me("Property") = value
            End Set
        End Property
        Public Property ExtProgram() As String
            Get
                If IsNull("ExtProgram") Then Return ""
                Return CType(Me("ExtProgram"), String)
            End Get
            Set(ByVal value As String)
                Me("ExtProgram") = value
            End Set
        End Property
        Public Property Content() As String
            Get
                If IsNull("Content") Then Return ""
                Return CType(Me("Content"), String)
            End Get
            Set(ByVal value As String)
                Me("Content") = value
            End Set
        End Property
    End Class

    Partial Public Class DrawingHeaderSecondDataTable
        Inherits TypedTable(Of DrawingHeaderSecondRow)

        ''' <summary>
        ''' Holds Number, Name and Content as text, with no key or defaults and no typed New or Add
        ''' method.
        ''' </summary>
        Public Sub New()
            TableName = "DrawingHeaderSecond"
            Columns.Add("Number", GetType(String))
            Columns.Add("Name", GetType(String))
            Columns.Add("Content", GetType(String))
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DrawingHeaderSecondRow(builder)
        End Function
    End Class

    Partial Public Class DrawingHeaderSecondRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Number() As String
            Get
                If IsNull("Number") Then Return ""
                Return CType(Me("Number"), String)
            End Get
            Set(ByVal value As String)
                Me("Number") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
        Public Property Content() As String
            Get
                If IsNull("Content") Then Return ""
                Return CType(Me("Content"), String)
            End Get
            Set(ByVal value As String)
                Me("Content") = value
            End Set
        End Property
    End Class

    Partial Public Class ListBoxesDataTable
        Inherits TypedTable(Of ListBoxesRow)

        ''' <summary>
        ''' Holds a single text column, Number, with no key, so rows may repeat.
        ''' </summary>
        Public Sub New()
            TableName = "ListBoxes"
            Columns.Add("Number", GetType(String))
        End Sub

        Public Function NewListBoxesRow() As ListBoxesRow
            Return CType(NewRow(), ListBoxesRow)
        End Function
        Public Sub AddListBoxesRow(ByVal row As ListBoxesRow)
            Rows.Add(row)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ListBoxesRow(builder)
        End Function
    End Class

    Partial Public Class ListBoxesRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Number() As String
            Get
                If IsNull("Number") Then Return ""
                Return CType(Me("Number"), String)
            End Get
            Set(ByVal value As String)
                Me("Number") = value
            End Set
        End Property
    End Class

    Partial Public Class ArchiveDataTable
        Inherits TypedTable(Of ArchiveRow)

        ''' <summary>
        ''' Holds the same single Number column as ListBoxes, with no key.
        ''' </summary>
        Public Sub New()
            TableName = "Archive"
            Columns.Add("Number", GetType(String))
        End Sub

        Public Function NewArchiveRow() As ArchiveRow
            Return CType(NewRow(), ArchiveRow)
        End Function
        Public Sub AddArchiveRow(ByVal row As ArchiveRow)
            Rows.Add(row)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ArchiveRow(builder)
        End Function
    End Class

    Partial Public Class ArchiveRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Number() As String
            Get
                If IsNull("Number") Then Return ""
                Return CType(Me("Number"), String)
            End Get
            Set(ByVal value As String)
                Me("Number") = value
            End Set
        End Property
    End Class

    Partial Public Class ArchiveSecondDataTable
        Inherits TypedTable(Of ArchiveSecondRow)

        ''' <summary>
        ''' Holds a single Number column with no key and no typed New or Add method.
        ''' </summary>
        Public Sub New()
            TableName = "ArchiveSecond"
            Columns.Add("Number", GetType(String))
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ArchiveSecondRow(builder)
        End Function
    End Class

    Partial Public Class ArchiveSecondRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property Number() As String
            Get
                If IsNull("Number") Then Return ""
                Return CType(Me("Number"), String)
            End Get
            Set(ByVal value As String)
                Me("Number") = value
            End Set
        End Property
    End Class

    Partial Public Class TextListsDataTable
        Inherits TypedTable(Of TextListsRow)

        ''' <summary>
        ''' Holds named text lists keyed by ID_TextList, which the auto-increment fills from 0, so
        ''' adding three names gives the ids 0, 1 and 2. Names need not be unique.
        ''' </summary>
        Public Sub New()
            TableName = "TextLists"
            Columns.Add("ID_TextList", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns("ID_TextList").AutoIncrement = True
            Columns("ID_TextList").AutoIncrementSeed = 0
            PrimaryKey = New DataColumn() {Columns("ID_TextList")}
        End Sub

        Public Function NewTextListsRow() As TextListsRow
            Return CType(NewRow(), TextListsRow)
        End Function
        Public Sub AddTextListsRow(ByVal row As TextListsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds a row holding only the name. The id comes from the auto-increment and can be read
        ''' from the returned row.
        ''' </summary>
        Public Function AddTextListsRow(ByVal Name As String) As TextListsRow
            Dim r As TextListsRow = NewTextListsRow()
            r("Name") = Name
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Returns Nothing when no list has that id.
        ''' </summary>
        Public Function FindByID_TextList(ByVal ID_TextList As Integer) As TextListsRow
            Return CType(Rows.Find(New Object() {ID_TextList}), TextListsRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New TextListsRow(builder)
        End Function
    End Class

    Partial Public Class TextListsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property ID_TextList() As Integer
            Get
                Return CType(Me("ID_TextList"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ID_TextList") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
    End Class

    Partial Public Class TypesDataTable
        Inherits TypedTable(Of TypesRow)

        ''' <summary>
        ''' Holds named types keyed by ID_Type, which the auto-increment fills from 0 upward. Two
        ''' types may share a name.
        ''' </summary>
        Public Sub New()
            TableName = "Types"
            Columns.Add("ID_Type", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns("ID_Type").AutoIncrement = True
            Columns("ID_Type").AutoIncrementSeed = 0
            PrimaryKey = New DataColumn() {Columns("ID_Type")}
        End Sub

        Public Function NewTypesRow() As TypesRow
            Return CType(NewRow(), TypesRow)
        End Function
        Public Sub AddTypesRow(ByVal row As TypesRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds a row by name. Its ID_Type is the next auto-increment value, for example 3 after
        ''' the rows 0 to 2, even if some of those rows were removed.
        ''' </summary>
        Public Function AddTypesRow(ByVal Name As String) As TypesRow
            Dim r As TypesRow = NewTypesRow()
            r("Name") = Name
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Returns Nothing when no type has that id.
        ''' </summary>
        Public Function FindByID_Type(ByVal ID_Type As Integer) As TypesRow
            Return CType(Rows.Find(New Object() {ID_Type}), TypesRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New TypesRow(builder)
        End Function
    End Class

    Partial Public Class TypesRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property ID_Type() As Integer
            Get
                Return CType(Me("ID_Type"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ID_Type") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
    End Class

    Partial Public Class OptionalsDataTable
        Inherits TypedTable(Of OptionalsRow)

        ''' <summary>
        ''' Holds named optionals keyed by ID_Optional, which the auto-increment numbers from 0.
        ''' </summary>
        Public Sub New()
            TableName = "Optionals"
            Columns.Add("ID_Optional", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns("ID_Optional").AutoIncrement = True
            Columns("ID_Optional").AutoIncrementSeed = 0
            PrimaryKey = New DataColumn() {Columns("ID_Optional")}
        End Sub

        Public Function NewOptionalsRow() As OptionalsRow
            Return CType(NewRow(), OptionalsRow)
        End Function
        Public Sub AddOptionalsRow(ByVal row As OptionalsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds a row by name. The returned row carries the id that the auto-increment gave it.
        ''' </summary>
        Public Function AddOptionalsRow(ByVal Name As String) As OptionalsRow
            Dim r As OptionalsRow = NewOptionalsRow()
            r("Name") = Name
            Rows.Add(r)
            Return r
        End Function
        Public Function FindByID_Optional(ByVal ID_Optional As Integer) As OptionalsRow
            Return CType(Rows.Find(New Object() {ID_Optional}), OptionalsRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New OptionalsRow(builder)
        End Function
    End Class

    Partial Public Class OptionalsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property ID_Optional() As Integer
            Get
                Return CType(Me("ID_Optional"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ID_Optional") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
    End Class

    Partial Public Class PropertiesDataTable
        Inherits TypedTable(Of PropertiesRow)

        ''' <summary>
        ''' Holds named properties keyed by ID_Prop, which the auto-increment numbers from 0. The
        ''' counter does not go back when a row is removed, so the ids can have gaps.
        ''' </summary>
        Public Sub New()
            TableName = "Properties"
            Columns.Add("ID_Prop", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns("ID_Prop").AutoIncrement = True
            Columns("ID_Prop").AutoIncrementSeed = 0
            PrimaryKey = New DataColumn() {Columns("ID_Prop")}
        End Sub

        Public Function NewPropertiesRow() As PropertiesRow
            Return CType(NewRow(), PropertiesRow)
        End Function
        Public Sub AddPropertiesRow(ByVal row As PropertiesRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds a row by name and returns it with its new ID_Prop.
        ''' </summary>
        Public Function AddPropertiesRow(ByVal Name As String) As PropertiesRow
            Dim r As PropertiesRow = NewPropertiesRow()
            r("Name") = Name
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Returns Nothing when no property has that id.
        ''' </summary>
        Public Function FindByID_Prop(ByVal ID_Prop As Integer) As PropertiesRow
            Return CType(Rows.Find(New Object() {ID_Prop}), PropertiesRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PropertiesRow(builder)
        End Function
    End Class

    Partial Public Class PropertiesRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property ID_Prop() As Integer
            Get
                Return CType(Me("ID_Prop"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ID_Prop") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The predefined characteristics (merklng.xml): their GUIDs, shortcuts, classes and unit classes, and their names per language.</summary>
Partial Public Class MerkLng
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to prp and lng, set by InitVars and again after Clone.
    ''' </summary>
    Public prp As prpDataTable
    Public lng As lngDataTable

    ''' <summary>
    ''' The DataSetName MerkLng names the root XML element. Both tables are added before InitVars
    ''' finds them.
    ''' </summary>
    Public Sub New()
        MyBase.New("MerkLng")
        Tables.Add(New prpDataTable)
        Tables.Add(New lngDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        prp = CType(Tables("prp"), prpDataTable)
        lng = CType(Tables("lng"), lngDataTable)
    End Sub

    ''' <summary>
    ''' Points prp and lng at the copy's tables after the base Clone has rebuilt them.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As MerkLng = CType(MyBase.Clone(), MerkLng)
        c.InitVars()
        Return c
    End Function

    Partial Public Class prpDataTable
        Inherits TypedTable(Of prpRow)

        ''' <summary>
        ''' Holds one row per id_prop, which is the key. aGUID and shortcut start as empty text,
        ''' smap_type and unitclass at 0, and neither aGUID nor shortcut is unique here.
        ''' </summary>
        Public Sub New()
            TableName = "prp"
            Columns.Add("id_prop", GetType(Integer))
            Columns.Add("aGUID", GetType(String)).DefaultValue = ""
            Columns.Add("shortcut", GetType(String)).DefaultValue = ""
            Columns.Add("smap_type", GetType(Integer)).DefaultValue = 0
            Columns.Add("unitclass", GetType(Integer)).DefaultValue = 0
            PrimaryKey = New DataColumn() {Columns("id_prop")}
        End Sub

        ''' <summary>
        ''' Returns Nothing when no row has that id_prop.
        ''' </summary>
        Public Function FindByid_prop(ByVal id_prop As Integer) As prpRow
            Return CType(Rows.Find(New Object() {id_prop}), prpRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New prpRow(builder)
        End Function
    End Class

    Partial Public Class prpRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property id_prop() As Integer
            Get
                Return CType(Me("id_prop"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_prop") = value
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
        Public Property shortcut() As String
            Get
                If IsNull("shortcut") Then Return ""
                Return CType(Me("shortcut"), String)
            End Get
            Set(ByVal value As String)
                Me("shortcut") = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer column with default 0 in a fresh row. Its getter has no null guard.
        ''' </summary>
        Public Property smap_type() As Integer
            Get
                Return CType(Me("smap_type"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("smap_type") = value
            End Set
        End Property
        Public Property unitclass() As Integer
            Get
                Return CType(Me("unitclass"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("unitclass") = value
            End Set
        End Property
    End Class

    Partial Public Class lngDataTable
        Inherits TypedTable(Of lngRow)

        ''' <summary>
        ''' Holds names per id_prop and id_lang, but with no key, so a pair may appear twice and
        ''' nothing links id_prop to prp. A name can be found only by filtering, for example with
        ''' Select.
        ''' </summary>
        Public Sub New()
            TableName = "lng"
            Columns.Add("id_prop", GetType(Integer))
            Columns.Add("id_lang", GetType(Integer))
            Columns.Add("name", GetType(String)).DefaultValue = ""
        End Sub

        ''' <summary>
        ''' Every row of lng is an lngRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New lngRow(builder)
        End Function
    End Class

    Partial Public Class lngRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property id_prop() As Integer
            Get
                Return CType(Me("id_prop"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_prop") = value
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
        Public Property name() As String
            Get
                If IsNull("name") Then Return ""
                Return CType(Me("name"), String)
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
    End Class
End Class

''' <summary>What reading the old (5.0) streams needs (OldStreamData.xml): new GUIDs of old characteristics, and the versions of the standard parts.</summary>
Partial Public Class OldStreamSet
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to CharGuidConv and StdVersions, set by InitVars and again after Clone.
    ''' </summary>
    Public CharGuidConv As CharGuidConvDataTable
    Public StdVersions As StdVersionsDataTable

    ''' <summary>
    ''' Adds both tables before InitVars looks them up by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("OldStreamSet")
        Tables.Add(New CharGuidConvDataTable)
        Tables.Add(New StdVersionsDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        CharGuidConv = CType(Tables("CharGuidConv"), CharGuidConvDataTable)
        StdVersions = CType(Tables("StdVersions"), StdVersionsDataTable)
    End Sub

    ''' <summary>
    ''' Points both fields at the copy's tables after the base Clone.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As OldStreamSet = CType(MyBase.Clone(), OldStreamSet)
        c.InitVars()
        Return c
    End Function

    Partial Public Class CharGuidConvDataTable
        Inherits TypedTable(Of CharGuidConvRow)

        ''' <summary>
        ''' Maps guidOld to guidNew, with one row per guidOld, which is the key. The key compares
        ''' text without regard to letter case, so the same GUID written in upper or lower case is
        ''' found either way. guidNew has no default and reads as empty text when it is null.
        ''' </summary>
        Public Sub New()
            TableName = "CharGuidConv"
            Columns.Add("guidOld", GetType(String))
            Columns.Add("guidNew", GetType(String))
            PrimaryKey = New DataColumn() {Columns("guidOld")}
        End Sub

        ''' <summary>
        ''' Returns Nothing when guidOld has no entry. The search follows the table's case rule.
        ''' </summary>
        Public Function FindByguidOld(ByVal guidOld As String) As CharGuidConvRow
            Return CType(Rows.Find(New Object() {guidOld}), CharGuidConvRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CharGuidConvRow(builder)
        End Function
    End Class

    Partial Public Class CharGuidConvRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property guidOld() As String
            Get
                If IsNull("guidOld") Then Return ""
                Return CType(Me("guidOld"), String)
            End Get
            Set(ByVal value As String)
                Me("guidOld") = value
            End Set
        End Property
        Public Property guidNew() As String
            Get
                If IsNull("guidNew") Then Return ""
                Return CType(Me("guidNew"), String)
            End Get
            Set(ByVal value As String)
                Me("guidNew") = value
            End Set
        End Property
    End Class

    Partial Public Class StdVersionsDataTable
        Inherits TypedTable(Of StdVersionsRow)

        ''' <summary>
        ''' A set of version texts: strVersion is the only column and the key, so each text appears
        ''' once, compared without regard to letter case.
        ''' </summary>
        Public Sub New()
            TableName = "StdVersions"
            Columns.Add("strVersion", GetType(String))
            PrimaryKey = New DataColumn() {Columns("strVersion")}
        End Sub

        ''' <summary>
        ''' Tests whether a version is listed, returning its row or Nothing when it is not.
        ''' </summary>
        Public Function FindBystrVersion(ByVal strVersion As String) As StdVersionsRow
            Return CType(Rows.Find(New Object() {strVersion}), StdVersionsRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New StdVersionsRow(builder)
        End Function
    End Class

    Partial Public Class StdVersionsRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property strVersion() As String
            Get
                If IsNull("strVersion") Then Return ""
                Return CType(Me("strVersion"), String)
            End Get
            Set(ByVal value As String)
                Me("strVersion") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The bookmarked documents, by path.</summary>
Partial Public Class BookmarkSet
    Inherits DataSet
    ''' <summary>
    ''' Shortcut to the Bookmark table, set by InitVars and again after Clone.
    ''' </summary>
    Public Bookmark As BookmarkDataTable

    ''' <summary>
    ''' Adds the table before InitVars finds it by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("BookmarkSet")
        Tables.Add(New BookmarkDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Bookmark = CType(Tables("Bookmark"), BookmarkDataTable)
    End Sub

    ''' <summary>
    ''' Points Bookmark at the copy's table, which the base Clone rebuilds.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As BookmarkSet = CType(MyBase.Clone(), BookmarkSet)
        c.InitVars()
        Return c
    End Function

    Partial Public Class BookmarkDataTable
        Inherits TypedTable(Of BookmarkRow)

        ''' <summary>
        ''' Holds each path once, because FilePath is the key. The key compares without regard to
        ''' letter case, so paths that differ only in case count as one bookmark, and adding the
        ''' second throws a ConstraintException.
        ''' </summary>
        Public Sub New()
            TableName = "Bookmark"
            Columns.Add("FilePath", GetType(String))
            PrimaryKey = New DataColumn() {Columns("FilePath")}
        End Sub

        Public Function NewBookmarkRow() As BookmarkRow
            Return CType(NewRow(), BookmarkRow)
        End Function
        Public Sub AddBookmarkRow(ByVal row As BookmarkRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds the path. Throws a ConstraintException when the path is already bookmarked in any
        ''' letter case.
        ''' </summary>
        Public Function AddBookmarkRow(ByVal FilePath As String) As BookmarkRow
            Dim r As BookmarkRow = NewBookmarkRow()
            r("FilePath") = FilePath
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Rows.Remove takes the row out of the table at once rather than marking it deleted, so
        ''' RejectChanges can't bring it back.
        ''' </summary>
        Public Sub RemoveBookmarkRow(ByVal row As BookmarkRow)
            Rows.Remove(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when the path is not bookmarked. The match ignores letter case.
        ''' </summary>
        Public Function FindByFilePath(ByVal FilePath As String) As BookmarkRow
            Return CType(Rows.Find(New Object() {FilePath}), BookmarkRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New BookmarkRow(builder)
        End Function
    End Class

    Partial Public Class BookmarkRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property FilePath() As String
            Get
                If IsNull("FilePath") Then Return ""
                Return CType(Me("FilePath"), String)
            End Get
            Set(ByVal value As String)
                Me("FilePath") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The properties shown in a report, with their order and visibility.</summary>
Partial Public Class PropertyStorageSet
    Inherits DataSet
    ''' <summary>
    ''' Shortcut to the Prop table, set by InitVars and again after Clone.
    ''' </summary>
    Public Prop As PropDataTable

    ''' <summary>
    ''' Adds Prop before InitVars finds it by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("PropertyStorageSet")
        Tables.Add(New PropDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Prop = CType(Tables("Prop"), PropDataTable)
    End Sub

    ''' <summary>
    ''' Points Prop at the copy's table after the base Clone has rebuilt it.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As PropertyStorageSet = CType(MyBase.Clone(), PropertyStorageSet)
        c.InitVars()
        Return c
    End Function

    Partial Public Class PropDataTable
        Inherits TypedTable(Of PropRow)

        ''' <summary>
        ''' Keyed by GUID, not by id_prop, so two rows may share an id_prop but not a GUID, and
        ''' GUIDs are compared without regard to letter case. Visible starts as True and DisplayName
        ''' as empty text, while id_prop and SMAPType have no default.
        ''' </summary>
        Public Sub New()
            TableName = "Prop"
            Columns.Add("id_prop", GetType(Integer))
            Columns.Add("SMAPType", GetType(Integer))
            Columns.Add("GUID", GetType(String))
            Columns.Add("Visible", GetType(Boolean)).DefaultValue = True
            Columns.Add("DisplayName", GetType(String)).DefaultValue = ""
            Columns.Add("Order", GetType(Integer))
            ' Order counts up by itself from 0 in the order rows are added. Rows A, B and C get 0,
            ' 1 and 2. Removing B leaves 0 and 2, and the next row added gets 3.
            Columns("Order").AutoIncrement = True
            Columns("Order").AutoIncrementSeed = 0
            PrimaryKey = New DataColumn() {Columns("GUID")}
        End Sub

        ''' <summary>
        ''' Returns the DataColumn object itself, for code that needs the column rather than a row's
        ''' value.
        ''' </summary>
        Public ReadOnly Property SMAPTypeColumn() As DataColumn
            Get
                Return Columns("SMAPType")
            End Get
        End Property
        Public ReadOnly Property DisplayNameColumn() As DataColumn
            Get
                Return Columns("DisplayName")
            End Get
        End Property
        Public ReadOnly Property OrderColumn() As DataColumn
            Get
                Return Columns("Order")
            End Get
        End Property
        Public Function NewPropRow() As PropRow
            Return CType(NewRow(), PropRow)
        End Function
        Public Sub AddPropRow(ByVal row As PropRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Sets every column except Order, which the auto-increment gives, and adds the row. A GUID
        ''' that is already present throws.
        ''' </summary>
        Public Function AddPropRow(ByVal id_prop As Integer, ByVal SMAPType As Integer, ByVal GUID As String, ByVal Visible As Boolean, ByVal DisplayName As String) As PropRow
            Dim r As PropRow = NewPropRow()
            r("id_prop") = id_prop
            r("SMAPType") = SMAPType
            r("GUID") = GUID
            r("Visible") = Visible
            r("DisplayName") = DisplayName
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Rows.Remove takes the row out at once, and the Order numbers of the remaining rows are
        ''' not renumbered.
        ''' </summary>
        Public Sub RemovePropRow(ByVal row As PropRow)
            Rows.Remove(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when no row has this GUID. The match ignores letter case.
        ''' </summary>
        Public Function FindByGUID(ByVal GUID As String) As PropRow
            Return CType(Rows.Find(New Object() {GUID}), PropRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PropRow(builder)
        End Function
    End Class

    Partial Public Class PropRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property id_prop() As Integer
            Get
                Return CType(Me("id_prop"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_prop") = value
            End Set
        End Property
        Public Property SMAPType() As Integer
            Get
                Return CType(Me("SMAPType"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("SMAPType") = value
            End Set
        End Property
        Public Property GUID() As String
            Get
                If IsNull("GUID") Then Return ""
                Return CType(Me("GUID"), String)
            End Get
            Set(ByVal value As String)
                Me("GUID") = value
            End Set
        End Property
        ''' <summary>
        ''' A Boolean column whose default is True in a fresh row. Its getter has no null guard.
        ''' </summary>
        Public Property Visible() As Boolean
            Get
                Return CType(Me("Visible"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Visible") = value
            End Set
        End Property
        Public Property DisplayName() As String
            Get
                If IsNull("DisplayName") Then Return ""
                Return CType(Me("DisplayName"), String)
            End Get
            Set(ByVal value As String)
                Me("DisplayName") = value
            End Set
        End Property
        ''' <summary>
        ''' Holds the auto-increment value unless it is set explicitly. Setting it does not reorder
        ''' the table's rows; it only changes this field.
        ''' </summary>
        Public Property Order() As Integer
            Get
                Return CType(Me("Order"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Order") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The report of the properties and of the property values of a document.</summary>
Partial Public Class dsPropRep
    Inherits DataSet
    ''' <summary>
    ''' Typed shortcuts to Prop and PropVal, set by InitVars and again after Clone. Nothing links
    ''' the two tables.
    ''' </summary>
    Public Prop As PropDataTable
    Public PropVal As PropValDataTable

    ''' <summary>
    ''' The DataSetName dsPropRep names the root XML element. The tables go in before InitVars.
    ''' </summary>
    Public Sub New()
        MyBase.New("dsPropRep")
        Tables.Add(New PropDataTable)
        Tables.Add(New PropValDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Prop = CType(Tables("Prop"), PropDataTable)
        PropVal = CType(Tables("PropVal"), PropValDataTable)
    End Sub

    ''' <summary>
    ''' The base Clone rebuilds Prop and PropVal in the copy, so the fields are pointed at them
    ''' again.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As dsPropRep = CType(MyBase.Clone(), dsPropRep)
        c.InitVars()
        Return c
    End Function

    Partial Public Class PropDataTable
        Inherits TypedTable(Of PropRow)

        ''' <summary>
        ''' Holds one row per id_prop, which is the key. Name starts as empty text, Smap_type at 0
        ''' and Selected at False.
        ''' </summary>
        Public Sub New()
            TableName = "Prop"
            Columns.Add("id_prop", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns.Add("Smap_type", GetType(Integer)).DefaultValue = 0
            Columns.Add("Selected", GetType(Boolean)).DefaultValue = False
            PrimaryKey = New DataColumn() {Columns("id_prop")}
        End Sub

        ''' <summary>
        ''' The column accessors return the DataColumn objects themselves, for code that needs a
        ''' column rather than a value.
        ''' </summary>
        Public ReadOnly Property id_propColumn() As DataColumn
            Get
                Return Columns("id_prop")
            End Get
        End Property
        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return Columns("Name")
            End Get
        End Property
        Public ReadOnly Property Smap_typeColumn() As DataColumn
            Get
                Return Columns("Smap_type")
            End Get
        End Property
        Public ReadOnly Property SelectedColumn() As DataColumn
            Get
                Return Columns("Selected")
            End Get
        End Property
        Public Function NewPropRow() As PropRow
            Return CType(NewRow(), PropRow)
        End Function
        Public Sub AddPropRow(ByVal row As PropRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when that id_prop has no row.
        ''' </summary>
        Public Function FindByid_prop(ByVal id_prop As Integer) As PropRow
            Return CType(Rows.Find(New Object() {id_prop}), PropRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PropRow(builder)
        End Function
    End Class

    Partial Public Class PropRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property id_prop() As Integer
            Get
                Return CType(Me("id_prop"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_prop") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
        Public Property Smap_type() As Integer
            Get
                Return CType(Me("Smap_type"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Smap_type") = value
            End Set
        End Property
        ''' <summary>
        ''' A Boolean column that reads False in a fresh row. Its getter has no null guard.
        ''' </summary>
        Public Property Selected() As Boolean
            Get
                Return CType(Me("Selected"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Selected") = value
            End Set
        End Property
    End Class

    Partial Public Class PropValDataTable
        Inherits TypedTable(Of PropValRow)

        ''' <summary>
        ''' Holds one value row per id_prop, which is the key. Name, Label and StrVal start as empty
        ''' text, and Num_1, Num_2 and Smap_type at 0. No relation ties id_prop to the Prop table.
        ''' </summary>
        Public Sub New()
            TableName = "PropVal"
            Columns.Add("id_prop", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns.Add("Label", GetType(String)).DefaultValue = ""
            Columns.Add("StrVal", GetType(String)).DefaultValue = ""
            Columns.Add("Num_1", GetType(Double)).DefaultValue = 0
            Columns.Add("Num_2", GetType(Double)).DefaultValue = 0
            Columns.Add("Smap_type", GetType(Integer)).DefaultValue = 0
            PrimaryKey = New DataColumn() {Columns("id_prop")}
        End Sub

        ''' <summary>
        ''' Accessors cover id_prop, Name, Label, StrVal and Smap_type, while Num_1 and Num_2 have
        ''' none.
        ''' </summary>
        Public ReadOnly Property id_propColumn() As DataColumn
            Get
                Return Columns("id_prop")
            End Get
        End Property
        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return Columns("Name")
            End Get
        End Property
        Public ReadOnly Property LabelColumn() As DataColumn
            Get
                Return Columns("Label")
            End Get
        End Property
        Public ReadOnly Property StrValColumn() As DataColumn
            Get
                Return Columns("StrVal")
            End Get
        End Property
        Public ReadOnly Property Smap_typeColumn() As DataColumn
            Get
                Return Columns("Smap_type")
            End Get
        End Property
        Public Function NewPropValRow() As PropValRow
            Return CType(NewRow(), PropValRow)
        End Function
        Public Sub AddPropValRow(ByVal row As PropValRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when no value row has that id_prop.
        ''' </summary>
        Public Function FindByid_prop(ByVal id_prop As Integer) As PropValRow
            Return CType(Rows.Find(New Object() {id_prop}), PropValRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PropValRow(builder)
        End Function
    End Class

    Partial Public Class PropValRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property id_prop() As Integer
            Get
                Return CType(Me("id_prop"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_prop") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
        Public Property Label() As String
            Get
                If IsNull("Label") Then Return ""
                Return CType(Me("Label"), String)
            End Get
            Set(ByVal value As String)
                Me("Label") = value
            End Set
        End Property
        Public Property StrVal() As String
            Get
                If IsNull("StrVal") Then Return ""
                Return CType(Me("StrVal"), String)
            End Get
            Set(ByVal value As String)
                Me("StrVal") = value
            End Set
        End Property
        ''' <summary>
        ''' A Double column that reads 0 in a fresh row. Its getter has no null guard.
        ''' </summary>
        Public Property Num_1() As Double
            Get
                Return CType(Me("Num_1"), Double)
            End Get
            Set(ByVal value As Double)
                Me("Num_1") = value
            End Set
        End Property
        Public Property Num_2() As Double
            Get
                Return CType(Me("Num_2"), Double)
            End Get
            Set(ByVal value As Double)
                Me("Num_2") = value
            End Set
        End Property
        Public Property Smap_type() As Integer
            Get
                Return CType(Me("Smap_type"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Smap_type") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The report of the property values of a document for editing.</summary>
Partial Public Class dsPropEditRep
    Inherits DataSet
    ''' <summary>
    ''' Shortcut to PropVal, set by InitVars and again after Clone.
    ''' </summary>
    Public PropVal As PropValDataTable

    ''' <summary>
    ''' Adds PropVal before InitVars finds it by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("dsPropEditRep")
        Tables.Add(New PropValDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        PropVal = CType(Tables("PropVal"), PropValDataTable)
    End Sub

    ''' <summary>
    ''' Points PropVal at the copy's table after the base Clone.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As dsPropEditRep = CType(MyBase.Clone(), dsPropEditRep)
        c.InitVars()
        Return c
    End Function

    Partial Public Class PropValDataTable
        Inherits TypedTable(Of PropValRow)

        ''' <summary>
        ''' Holds one editable value per id_prop, which is the key. Here UnitClass is text, not a
        ''' number, and bConst starts as False, while the other texts start as empty text and
        ''' Smap_Type at 0.
        ''' </summary>
        Public Sub New()
            TableName = "PropVal"
            Columns.Add("id_prop", GetType(Integer))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            Columns.Add("StrVal", GetType(String)).DefaultValue = ""
            Columns.Add("Unit", GetType(String)).DefaultValue = ""
            Columns.Add("UnitClass", GetType(String)).DefaultValue = ""
            Columns.Add("bConst", GetType(Boolean)).DefaultValue = False
            Columns.Add("Smap_Type", GetType(Integer)).DefaultValue = 0
            PrimaryKey = New DataColumn() {Columns("id_prop")}
        End Sub

        ''' <summary>
        ''' Returns the DataColumn objects themselves, with one accessor for each of the seven
        ''' columns.
        ''' </summary>
        Public ReadOnly Property id_propColumn() As DataColumn
            Get
                Return Columns("id_prop")
            End Get
        End Property
        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return Columns("Name")
            End Get
        End Property
        Public ReadOnly Property StrValColumn() As DataColumn
            Get
                Return Columns("StrVal")
            End Get
        End Property
        Public ReadOnly Property UnitColumn() As DataColumn
            Get
                Return Columns("Unit")
            End Get
        End Property
        Public ReadOnly Property UnitClassColumn() As DataColumn
            Get
                Return Columns("UnitClass")
            End Get
        End Property
        Public ReadOnly Property bConstColumn() As DataColumn
            Get
                Return Columns("bConst")
            End Get
        End Property
        Public ReadOnly Property Smap_TypeColumn() As DataColumn
            Get
                Return Columns("Smap_Type")
            End Get
        End Property
        Public Function NewPropValRow() As PropValRow
            Return CType(NewRow(), PropValRow)
        End Function
        Public Sub AddPropValRow(ByVal row As PropValRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when that id_prop has no row.
        ''' </summary>
        Public Function FindByid_prop(ByVal id_prop As Integer) As PropValRow
            Return CType(Rows.Find(New Object() {id_prop}), PropValRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New PropValRow(builder)
        End Function
    End Class

    Partial Public Class PropValRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property id_prop() As Integer
            Get
                Return CType(Me("id_prop"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_prop") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
        Public Property StrVal() As String
            Get
                If IsNull("StrVal") Then Return ""
                Return CType(Me("StrVal"), String)
            End Get
            Set(ByVal value As String)
                Me("StrVal") = value
            End Set
        End Property
        Public Property Unit() As String
            Get
                If IsNull("Unit") Then Return ""
                Return CType(Me("Unit"), String)
            End Get
            Set(ByVal value As String)
                Me("Unit") = value
            End Set
        End Property
        Public Property UnitClass() As String
            Get
                If IsNull("UnitClass") Then Return ""
                Return CType(Me("UnitClass"), String)
            End Get
            Set(ByVal value As String)
                Me("UnitClass") = value
            End Set
        End Property
        ''' <summary>
        ''' A Boolean column that reads False in a fresh row. Its getter has no null guard.
        ''' </summary>
        Public Property bConst() As Boolean
            Get
                Return CType(Me("bConst"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("bConst") = value
            End Set
        End Property
        ''' <summary>
        ''' The column is spelled Smap_Type here, with a capital T, unlike Smap_type in dsPropRep.
        ''' </summary>
        Public Property Smap_Type() As Integer
            Get
                Return CType(Me("Smap_Type"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Smap_Type") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The report of the categories.</summary>
Partial Public Class dsCatReo
    Inherits DataSet
    ''' <summary>
    ''' Shortcut to Cat, set by InitVars and again after Clone.
    ''' </summary>
    Public Cat As CatDataTable

    ''' <summary>
    ''' Adds Cat before InitVars finds it by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("dsCatReo")
        Tables.Add(New CatDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Cat = CType(Tables("Cat"), CatDataTable)
    End Sub

    ''' <summary>
    ''' Points Cat at the copy's table after the base Clone.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As dsCatReo = CType(MyBase.Clone(), dsCatReo)
        c.InitVars()
        Return c
    End Function

    Partial Public Class CatDataTable
        Inherits TypedTable(Of CatRow)

        ''' <summary>
        ''' Holds one row per id_cat, which is the key. aGUID, Branch and Spec start as empty text,
        ''' and catalog, norm, SortVersion and DocCount at 0. aGUID is not unique here.
        ''' </summary>
        Public Sub New()
            TableName = "Cat"
            Columns.Add("id_cat", GetType(Integer))
            Columns.Add("aGUID", GetType(String)).DefaultValue = ""
            Columns.Add("Branch", GetType(String)).DefaultValue = ""
            Columns.Add("catalog", GetType(Integer)).DefaultValue = 0
            Columns.Add("norm", GetType(Integer)).DefaultValue = 0
            Columns.Add("Spec", GetType(String)).DefaultValue = ""
            Columns.Add("SortVersion", GetType(Integer)).DefaultValue = 0
            Columns.Add("DocCount", GetType(Integer)).DefaultValue = 0
            PrimaryKey = New DataColumn() {Columns("id_cat")}
        End Sub

        ''' <summary>
        ''' Column accessors exist for six of the eight columns, while SortVersion and DocCount have
        ''' none.
        ''' </summary>
        Public ReadOnly Property id_catColumn() As DataColumn
            Get
                Return Columns("id_cat")
            End Get
        End Property
        Public ReadOnly Property aGUIDColumn() As DataColumn
            Get
                Return Columns("aGUID")
            End Get
        End Property
        Public ReadOnly Property BranchColumn() As DataColumn
            Get
                Return Columns("Branch")
            End Get
        End Property
        Public ReadOnly Property catalogColumn() As DataColumn
            Get
                Return Columns("catalog")
            End Get
        End Property
        Public ReadOnly Property normColumn() As DataColumn
            Get
                Return Columns("norm")
            End Get
        End Property
        Public ReadOnly Property SpecColumn() As DataColumn
            Get
                Return Columns("Spec")
            End Get
        End Property
        Public Function NewCatRow() As CatRow
            Return CType(NewRow(), CatRow)
        End Function
        Public Sub AddCatRow(ByVal row As CatRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Returns Nothing when that id_cat has no row.
        ''' </summary>
        Public Function FindByid_cat(ByVal id_cat As Integer) As CatRow
            Return CType(Rows.Find(New Object() {id_cat}), CatRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CatRow(builder)
        End Function
    End Class

    Partial Public Class CatRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property id_cat() As Integer
            Get
                Return CType(Me("id_cat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("id_cat") = value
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
        Public Property Branch() As String
            Get
                If IsNull("Branch") Then Return ""
                Return CType(Me("Branch"), String)
            End Get
            Set(ByVal value As String)
                Me("Branch") = value
            End Set
        End Property
        Public Property catalog() As Integer
            Get
                Return CType(Me("catalog"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("catalog") = value
            End Set
        End Property
        Public Property norm() As Integer
            Get
                Return CType(Me("norm"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("norm") = value
            End Set
        End Property
        Public Property Spec() As String
            Get
                If IsNull("Spec") Then Return ""
                Return CType(Me("Spec"), String)
            End Get
            Set(ByVal value As String)
                Me("Spec") = value
            End Set
        End Property
        Public Property SortVersion() As Integer
            Get
                Return CType(Me("SortVersion"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("SortVersion") = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer column that reads 0 in a fresh row. Its getter has no null guard.
        ''' </summary>
        Public Property DocCount() As Integer
            Get
                Return CType(Me("DocCount"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DocCount") = value
            End Set
        End Property
    End Class
End Class

''' <summary>The statuses a document can have, for choice lists.</summary>
Partial Public Class DSstatus
    Inherits DataSet
    ''' <summary>
    ''' Shortcut to Status, set by InitVars and again after Clone.
    ''' </summary>
    Public Status As StatusDataTable

    ''' <summary>
    ''' Adds Status before InitVars finds it by name.
    ''' </summary>
    Public Sub New()
        MyBase.New("DSstatus")
        Tables.Add(New StatusDataTable)
        InitVars()
    End Sub

    Private Sub InitVars()
        Status = CType(Tables("Status"), StatusDataTable)
    End Sub

    ''' <summary>
    ''' Points Status at the copy's table after the base Clone.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim c As DSstatus = CType(MyBase.Clone(), DSstatus)
        c.InitVars()
        Return c
    End Function

    Partial Public Class StatusDataTable
        Inherits TypedTable(Of StatusRow)

        ''' <summary>
        ''' Holds one row per id, which is the key and is stored as Long rather than Integer. Name
        ''' starts as empty text.
        ''' </summary>
        Public Sub New()
            TableName = "Status"
            Columns.Add("id", GetType(Long))
            Columns.Add("Name", GetType(String)).DefaultValue = ""
            PrimaryKey = New DataColumn() {Columns("id")}
        End Sub

        Public Function NewStatusRow() As StatusRow
            Return CType(NewRow(), StatusRow)
        End Function
        Public Sub AddStatusRow(ByVal row As StatusRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Adds an id and a name. An id that is already present throws a ConstraintException.
        ''' </summary>
        Public Function AddStatusRow(ByVal id As Long, ByVal Name As String) As StatusRow
            Dim r As StatusRow = NewStatusRow()
            r("id") = id
            r("Name") = Name
            Rows.Add(r)
            Return r
        End Function
        ''' <summary>
        ''' Takes a Long, which matches the type of the key column. Returns Nothing when no status
        ''' has that id.
        ''' </summary>
        Public Function FindByid(ByVal id As Long) As StatusRow
            Return CType(Rows.Find(New Object() {id}), StatusRow)
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New StatusRow(builder)
        End Function
    End Class

    Partial Public Class StatusRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' A Long column without a null guard. The key keeps it non-null in rows that have been
        ''' added.
        ''' </summary>
        Public Property id() As Long
            Get
                Return CType(Me("id"), Long)
            End Get
            Set(ByVal value As Long)
                Me("id") = value
            End Set
        End Property
        Public Property Name() As String
            Get
                If IsNull("Name") Then Return ""
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property
    End Class
End Class
