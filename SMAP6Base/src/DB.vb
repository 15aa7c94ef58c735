' The SMAP data base (documents, categories, properties) in a SQLite file (DBSchema.sql). The
' program keeps one connection to it for its whole life: the pager's temporary tables live in it.
Namespace DB

    ''' <summary>Runs the SQL of the data base layer; every value goes in as a parameter.</summary>
    Public Class Executive
        Public Enum DBType
            SQLITE = 1
            MSSQL = 2
            ORACLE = 3
            DB_REMOTE_SHARED = 4
        End Enum

        ''' <summary>The property ids up to this one belong to the standard set (file, CAD and virtual properties, then SW_ID and CAD_ID).</summary>
        Friend Shared ReadOnly Property StdLastID() As Integer
            Get
                Return FILE_ID.CAD_ID
            End Get
        End Property

        ''' <summary>
        ''' The data base file of a server (a folder) and a name: a rooted name is the file itself. The
        ''' server kinds this program has no client for are refused.
        ''' </summary>
        Friend Shared Function FileOf(ByVal server As String, ByVal name As String, ByVal type As DBType) As String
            If type = DBType.MSSQL Or type = DBType.ORACLE Then Throw New DBCannotConnectException(type.ToString & " " & name & "@" & server)
            If String.IsNullOrEmpty(name) Then Throw New DBCannotConnectException("DBName=''")
            If String.IsNullOrEmpty(server) OrElse System.IO.Path.IsPathRooted(name) Then Return name
            Return FileServer.BuildPath(server, name)
        End Function

        ''' <summary>
        ''' Opens a data base file. A missing file is created with the schema when bCreate is set;
        ''' a file that is missing otherwise, or that is no data base, gives DBCannotConnectException.
        ''' </summary>
        Friend Shared Function Open(ByVal file As String, ByVal bCreate As Boolean) As SqliteConnection
            If String.IsNullOrEmpty(file) Then Throw New DBCannotConnectException("file=''")
            Dim isNew As Boolean = Not System.IO.File.Exists(file)
            If isNew And Not bCreate Then Throw New DBCannotConnectException(file)
            Dim csb As New SqliteConnectionStringBuilder
            csb.DataSource = file
            Dim c As New SqliteConnection(csb.ToString)
            Try
                c.Open()
                If isNew Then
                    Exec(c, Schema)
                Else
                    Scalar(c, "SELECT count(*) FROM sqlite_master")
                End If
            Catch ex As SqliteException
                c.Dispose()
                Throw New DBCannotConnectException(file & ": " & ex.Message)
            End Try
            Return c
        End Function

        ''' <summary>The schema script shipped in this assembly.</summary>
        Private Shared ReadOnly Property Schema() As String
            Get
                Using r As New System.IO.StreamReader(GetType(Executive).Assembly.GetManifestResourceStream("SMAP6.Base.DBSchema.sql"))
                    Return r.ReadToEnd
                End Using
            End Get
        End Property

        Friend Shared Function Command(ByVal c As SqliteConnection, ByVal sql As String, ByVal args() As Object) As SqliteCommand
            Dim cmd As SqliteCommand = c.CreateCommand
            cmd.CommandText = sql
            For Each a As Object In args
                If TypeOf a Is [Enum] Then a = Convert.ToInt64(a)
                cmd.Parameters.Add(New SqliteParameter With {.Value = If(a, DBNull.Value)})
            Next
            Return cmd
        End Function

        Friend Shared Function Exec(ByVal c As SqliteConnection, ByVal sql As String, ByVal ParamArray args() As Object) As Integer
            Using cmd As SqliteCommand = Command(c, sql, args)
                Return cmd.ExecuteNonQuery
            End Using
        End Function

        ''' <summary>The first column of the first row; Nothing for no row or NULL.</summary>
        Friend Shared Function Scalar(ByVal c As SqliteConnection, ByVal sql As String, ByVal ParamArray args() As Object) As Object
            Using cmd As SqliteCommand = Command(c, sql, args)
                Dim v As Object = cmd.ExecuteScalar
                If TypeOf v Is DBNull Then Return Nothing
                Return v
            End Using
        End Function

        Friend Shared Function Table(ByVal c As SqliteConnection, ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
            Dim dt As New DataTable
            Using cmd As SqliteCommand = Command(c, sql, args), da As New SqliteDataAdapter(cmd)
                da.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>An id read back (Int64), or -1 for none.</summary>
        Friend Shared Function ID(ByVal v As Object) As Integer
            If v Is Nothing Then Return -1
            Return CInt(v)
        End Function

        Private Shared m_TempCount As Integer
        ''' <summary>A new name for a temporary table.</summary>
        Friend Shared Function TempName(ByVal prefix As String) As String
            m_TempCount += 1
            Return "tmp_" & prefix & m_TempCount
        End Function

        ''' <summary>A table name handed back by a caller: letters, digits and underscores only.</summary>
        Friend Shared Function CheckName(ByVal name As String) As String
            If String.IsNullOrEmpty(name) OrElse Not name.All(Function(ch) Char.IsLetterOrDigit(ch) Or ch = "_"c) Then Throw New ArgumentException("table='" & name & "'")
            Return name
        End Function

        ''' <summary>
        ''' The texts per language that the callers' objects keep in their m_LangStr dictionary
        ''' under keys such as "NAME@2" (key "NAME", language 2).
        ''' </summary>
        Friend Shared Function LangTexts(ByVal o As Object, ByVal key As String) As Dictionary(Of Integer, String)
            Dim res As New Dictionary(Of Integer, String)
            Dim t As Type = o.GetType
            Dim f As Reflection.FieldInfo = Nothing
            While t IsNot Nothing And f Is Nothing
                f = t.GetField("m_LangStr", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
                t = t.BaseType
            End While
            Dim sd As Specialized.StringDictionary = If(f Is Nothing, Nothing, TryCast(f.GetValue(o), Specialized.StringDictionary))
            If sd Is Nothing Then Return res
            For Each e As DictionaryEntry In sd
                Dim k As String = CStr(e.Key), n As Integer
                If k.StartsWith(key & "@", StringComparison.OrdinalIgnoreCase) AndAlso Integer.TryParse(k.Substring(key.Length + 1), n) Then res(n) = CStr(e.Value)
            Next
            Return res
        End Function

        ''' <summary>The language the program runs in.</summary>
        Friend Shared ReadOnly Property RunLang() As Language
            Get
                Return Singleton(Of LRS).Instance.Language
            End Get
        End Property

        Friend Shared Function Str(ByVal v As Object) As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Return CStr(v)
        End Function
        Friend Shared Function Num(ByVal v As Object) As Double
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return 0
            Return CDbl(v)
        End Function

        ''' <summary>The file name (with extension) of a path column, for "\" and "/" alike.</summary>
        Friend Shared Function BaseNameSQL(ByVal col As String) As String
            Dim p As String = "replace(" & col & ", '/', '\')"
            Return "replace(" & p & ", rtrim(" & p & ", replace(" & p & ", '\', '')), '')"
        End Function

        Private Shared ReadOnly Ops() As String = {"=", "<>", "<", "<=", ">", ">="}
        ''' <summary>
        ''' The comparison of a column with a value: C0 to C5 are =, &lt;&gt;, &lt;, &lt;=, &gt;, &gt;=;
        ''' C6 begins, C7 contains, C8 like (with * and ? as wildcards).
        ''' </summary>
        Friend Shared Function Compare(ByVal col As String, ByVal cmp As Comparation, ByVal value As Object, ByVal args As List(Of Object)) As String
            Select Case cmp
                Case Comparation.C6 : args.Add(LikeText(CStr(value)) & "%")
                Case Comparation.C7 : args.Add("%" & LikeText(CStr(value)) & "%")
                Case Comparation.C8 : args.Add(LikeText(CStr(value)).Replace("*", "%").Replace("?", "_"))
                Case Else
                    args.Add(value)
                    Return col & " " & Ops(cmp) & " ?"
            End Select
            Return col & " LIKE ? ESCAPE '\'"
        End Function
        Private Shared Function LikeText(ByVal s As String) As String
            Return s.Replace("\", "\\").Replace("%", "\%").Replace("_", "\_")
        End Function
        Friend Shared Function IsNumber(ByVal v As Object) As Boolean
            Return TypeOf v Is Double Or TypeOf v Is Single Or TypeOf v Is Integer Or TypeOf v Is Long Or TypeOf v Is Short Or TypeOf v Is Decimal Or TypeOf v Is Byte
        End Function

        ''' <summary>"col IN (?, ...)" for the categories of a filter term; "" when it names none.</summary>
        Friend Shared Function CatsSQL(ByVal term As FilterTerm, ByVal col As String, ByVal args As List(Of Object)) As String
            If term Is Nothing OrElse term.Cats Is Nothing OrElse term.Cats.Count = 0 Then Return ""
            For Each c As Object In term.Cats
                args.Add(CInt(c))
            Next
            Return col & " IN (" & String.Join(", ", Enumerable.Repeat("?", term.Cats.Count)) & ")"
        End Function

        ''' <summary>
        ''' The property clauses of a filter term on the documents d: all must hold in a CNF term, one
        ''' in a DNF term; "" when it has none. The file name (standard property FILENAME) is the name
        ''' in the document's path.
        ''' </summary>
        Friend Shared Function ClausesSQL(ByVal term As FilterTerm, ByVal args As List(Of Object)) As String
            If term Is Nothing OrElse term.Count = 0 Then Return ""
            Dim cl As New List(Of String)
            For Each c As FilterClauseID In term
                If c.ID = FILE_ID.FILENAME And c.PropClass = PROP_CLASS.FILE Then
                    cl.Add(Compare(BaseNameSQL("d.Filepath"), c.Comparation, c.Value, args))
                Else
                    args.Add(c.ID)
                    Dim col As String = If(IsNumber(c.Value) And c.Comparation < Comparation.C6, "numval", "strval")
                    cl.Add("d.id_doc IN (SELECT id_doc FROM prop_vals WHERE id_prop = ? AND " & Compare(col, c.Comparation, c.Value, args) & ")")
                End If
            Next
            Return "(" & String.Join(If(TypeOf term Is DNFFilterTerm, " OR ", " AND "), cl) & ")"
        End Function

        ''' <summary>The condition on the documents d of a filter term (all documents without one).</summary>
        Friend Shared Function DocsSQL(ByVal term As FilterTerm, ByVal args As List(Of Object)) As String
            Dim parts As New List(Of String) From {CatsSQL(term, "d.id_cat", args), ClausesSQL(term, args)}
            parts.RemoveAll(Function(s) s = "")
            If parts.Count = 0 Then Return "1 = 1"
            Return String.Join(" AND ", parts)
        End Function
    End Class

    Public Class DBCannotConnectException
        Inherits MultiLangException
        Public Sub New(ByVal det As String)
            MyBase.New(det)
        End Sub
    End Class

    Public Class DBWrongVersionException
        Inherits MultiLangException
        Public Sub New(ByVal det As String)
            MyBase.New(det)
        End Sub
    End Class

    Public Class Administrative
        Public Shared Event NewDBInfo()
        Public Shared Event NewDatabase()

        Private Shared m_Conn As SqliteConnection
        Private Shared m_ConnFile As String = ""

        Public Class DBInfo
            ''' <summary>The data base in use, once UseNewDBInfo took the one SetNewDBInfo named; else the settings name it.</summary>
            Friend Shared Given As Boolean
            Private Shared m_Server, m_Name As String
            Private Shared m_Type As Executive.DBType
            Private Shared m_HasNew As Boolean
            Private Shared m_NewServer, m_NewName As String
            Private Shared m_NewType As Executive.DBType

            ''' <summary>True when the settings name a UGS application data base.</summary>
            Public Shared ReadOnly Property HasUGSdb() As Boolean
                Get
                    Return Settings.UGSAppDBName <> ""
                End Get
            End Property
            ''' <summary>Names the data base that UseNewDBInfo switches to (a file needs no user or password).</summary>
            Public Shared Sub SetNewDBInfo(ByVal server As String, ByVal dbName As String, ByVal type As Executive.DBType, ByVal user As String, ByVal pwd As String)
                m_NewServer = server
                m_NewName = dbName
                m_NewType = type
                m_HasNew = True
            End Sub
            Friend Shared Sub TakeNew()
                If Not m_HasNew Then Exit Sub
                m_Server = m_NewServer : m_Name = m_NewName : m_Type = m_NewType
                Given = True
                m_HasNew = False
            End Sub
            ''' <summary>The file of the data base in use.</summary>
            Friend Shared Function DBFile() As String
                If Given Then Return Executive.FileOf(m_Server, m_Name, m_Type)
                Return Executive.FileOf(Settings.DBServer, Settings.DBName, Settings.DBType)
            End Function
        End Class

        ''' <summary>The connection of the program to the data base in use, opened on first use.</summary>
        Friend Shared ReadOnly Property Conn() As SqliteConnection
            Get
                If m_Conn Is Nothing Then
                    Dim f As String = DBInfo.DBFile
                    m_Conn = Executive.Open(f, False)
                    m_ConnFile = f
                End If
                Return m_Conn
            End Get
        End Property
        Friend Shared Sub CloseConn()
            If m_Conn IsNot Nothing Then m_Conn.Dispose()
            m_Conn = Nothing
            m_ConnFile = ""
        End Sub
        Friend Shared Sub OnNewDatabase()
            RaiseEvent NewDatabase()
        End Sub

        ''' <summary>
        ''' Connects to the data base in use: DBCannotConnectException when the file cannot be opened,
        ''' DBWrongVersionException when it holds no SMAP tables.
        ''' </summary>
        Public Shared Sub TestConn()
            Dim c As SqliteConnection = Conn
            Try
                Executive.Scalar(c, "SELECT count(*) FROM documents")
            Catch ex As SqliteException
                Dim f As String = m_ConnFile
                CloseConn()
                Throw New DBWrongVersionException(f & ": " & ex.Message)
            End Try
        End Sub
        ''' <summary>Switches to the data base SetNewDBInfo named and raises NewDBInfo.</summary>
        Public Shared Sub UseNewDBInfo()
            DBInfo.TakeNew()
            CloseConn()
            TestConn()
            RaiseEvent NewDBInfo()
        End Sub
        ''' <summary>
        ''' The settings were loaded again: from now on they name the data base (unless they name none).
        ''' When that is another file than the open one, the connection is closed and NewDBInfo raised.
        ''' </summary>
        Public Shared Sub OnNewSACLoaded()
            Dim f As String
            Try
                f = Executive.FileOf(Settings.DBServer, Settings.DBName, Settings.DBType)
            Catch ex As DBCannotConnectException
                Exit Sub
            End Try
            DBInfo.Given = False
            If m_Conn Is Nothing OrElse String.Compare(f, m_ConnFile, True) = 0 Then Exit Sub
            CloseConn()
            RaiseEvent NewDBInfo()
        End Sub
        Public Shared Sub DropTempTable(ByVal name As String)
            Executive.Exec(Conn, "DROP TABLE IF EXISTS temp." & Executive.CheckName(name))
        End Sub
        ''' <summary>The names of the priorities per language.</summary>
        Public Shared ReadOnly Property ReadPriority() As dsPrior
            Get
                Dim ds As New dsPrior
                For Each r As DataRow In Executive.Table(Conn, "SELECT id, id_lang, priority FROM priority").Rows
                    ds.Priority.Rows.Add(CInt(r(0)), CInt(r(1)), r(2))
                Next
                ds.AcceptChanges()
                Return ds
            End Get
        End Property
        ''' <summary>Runs the caller's query as given; False (and no result) when the data base refuses it.</summary>
        Public Shared Function RunSQLQuery(ByVal sql As String, ByRef result As DataTable) As Boolean
            Try
                result = Executive.Table(Conn, sql)
                Return True
            Catch ex As SqliteException
                result = Nothing
                Return False
            End Try
        End Function
    End Class

    Public Class DBDoc
        Public Shared Event DocumentUpdated(ByVal D As I_SMAPDocument)
        Public Shared Event DocumentRemoved(ByVal id_doc As Integer)

        ''' <summary>The columns of the documents table at the index of their DOCATTRIB (as in dsDoc).</summary>
        Private Shared ReadOnly Cols() As String = {"Filepath", "PartName", "aGUID", "SourceFilepath", "Revision", "Version", "StatusID", "Priority", "id_cat", "id_doc", "VariantID", "origDoc", "parentDoc", "LinkFN", "LasRev", "m_state"}
        Private Shared ReadOnly DataCols() As String = Cols.Where(Function(c) c <> "id_doc").ToArray
        Private Shared ReadOnly InsertSQL As String = "INSERT INTO documents (" & String.Join(", ", DataCols) & ") VALUES (" & String.Join(", ", DataCols.Select(Function(c) "?")) & ")"
        Private Shared ReadOnly UpdateSQL As String = "UPDATE documents SET " & String.Join(", ", DataCols.Select(Function(c) c & " = ?")) & " WHERE id_doc = ?"

        Private Shared m_DeleteUGS As Boolean = True
        ''' <summary>
        ''' While set, writing or removing a document also removes the UGS records of its GUID (they
        ''' are written again after its registration); generation switches it off around its write.
        ''' </summary>
        Public Shared Property _DeleteUGSrecord() As Boolean
            Get
                Return m_DeleteUGS
            End Get
            Set(ByVal value As Boolean)
                m_DeleteUGS = value
            End Set
        End Property

        Private Shared ReadOnly Property Conn() As SqliteConnection
            Get
                Return Administrative.Conn
            End Get
        End Property

        ''' <summary>The SQL of a document attribute of the documents d (FILE_NAME and DOC_EXT from the path).</summary>
        Friend Shared Function ColumnSQL(ByVal a As DOCATTRIB) As String
            Select Case a
                Case DOCATTRIB.FILE_NAME : Return Executive.BaseNameSQL("d.Filepath")
                Case DOCATTRIB.DOC_EXT
                    Dim b As String = Executive.BaseNameSQL("d.Filepath")
                    Return "replace(" & b & ", rtrim(" & b & ", replace(" & b & ", '.', '')), '')"
                Case Else : Return "d." & Cols(a)
            End Select
        End Function

        ''' <summary>Fills a document from its row: its id, the attributes asked for and, with the part name, its names per language.</summary>
        Friend Shared Sub FillDoc(ByVal r As DataRow, ByVal doc As Object, ByVal attribs As DOCATTRIB())
            Dim d As I_DocBase = CType(doc, I_DocBase)
            d.ID = CInt(r("id_doc"))
            For Each a As DOCATTRIB In attribs
                If a > DOCATTRIB.m_state Or a = DOCATTRIB.ID_DOC Then Continue For
                Dim v As Object = r(Cols(a))
                If TypeOf v Is Long Then v = CInt(v)
                d.Val(a) = v
            Next
            If Array.IndexOf(attribs, DOCATTRIB.PARTNAME) >= 0 Then LoadDocML(CType(doc, I_SMAPDocument))
        End Sub

        ''' <summary>The document of a row in DA: the one DA holds, or a new one of DA filled from the row and added.</summary>
        Private Shared Function DocIn(ByVal DA As I_SMAPDocArray, ByVal r As DataRow, ByVal attribs As DOCATTRIB(), ByVal bVals As Boolean) As I_SMAPDocument
            Dim id As Integer = CInt(r("id_doc"))
            If DA.Contains(id) Then Return DA.GetISmapDoc(id)
            Dim d As I_SMAPDocument = DA.getNew(CInt(r("id_cat")))
            FillDoc(r, d, attribs)
            If bVals Then LoadVals(d)
            DA.Add(CType(d, I_Document))
            Return d
        End Function
        Private Shared Sub LoadDocs(ByVal DA As I_SMAPDocArray, ByVal rows As DataTable)
            For Each r As DataRow In rows.Rows
                DocIn(DA, r, DocAll, True)
            Next
        End Sub

        ''' <summary>The values of documents (with their interval bounds and default marks) for a condition on prop_vals pv.</summary>
        Friend Shared Function ValRows(ByVal where As String, ByVal ParamArray args() As Object) As DataTable
            Return Executive.Table(Conn, "SELECT pv.id_doc, pv.id_prop, pv.strval, pv.numval, pv.valformat, iv.num_1, iv.num_2, " & _
                "EXISTS (SELECT 1 FROM catdefault cd WHERE cd.id_doc = pv.id_doc AND cd.id_prop = pv.id_prop) AS isdef " & _
                "FROM prop_vals pv LEFT JOIN int_vals iv ON iv.id_doc = pv.id_doc AND iv.id_prop = pv.id_prop WHERE " & where & " ORDER BY pv.id_prop", args)
        End Function
        Friend Shared Sub AddVal(ByVal pm As I_PropMan, ByVal r As DataRow)
            Dim fmt As VAL_FORMAT = CType(CInt(r("valformat")), VAL_FORMAT)
            If fmt = VAL_FORMAT.RANGE Then
                pm.Add(CInt(r("id_doc")), CInt(r("id_prop")), Executive.Num(r("num_1")), Executive.Num(r("num_2")), Executive.Str(r("strval")))
            Else
                pm.Add(CInt(r("id_doc")), CInt(r("id_prop")), Executive.Num(r("numval")), Executive.Str(r("strval")), fmt)
            End If
        End Sub
        Private Shared Sub LoadVals(ByVal doc As I_SMAPDocument)
            Dim pm As I_PropMan = CType(doc, I_Document).Properties
            For Each r As DataRow In ValRows("pv.id_doc = ?", doc.ID).Rows
                AddVal(pm, r)
            Next
        End Sub

        Private Shared Function Row(ByVal where As String, ByVal ParamArray args() As Object) As DataRow
            Dim t As DataTable = Executive.Table(Conn, "SELECT d.* FROM documents d WHERE " & where & " ORDER BY d.id_doc LIMIT 1", args)
            If t.Rows.Count = 0 Then Return Nothing
            Return t.Rows(0)
        End Function

        Public Shared Function GetDoc(ByVal filePath As String, ByVal doc As I_SMAPDocument, ByVal attribs As DOCATTRIB()) As Boolean
            Dim r As DataRow = Row("d.Filepath = ?", filePath)
            If r Is Nothing Then Return False
            FillDoc(r, doc, attribs)
            Return True
        End Function
        Public Shared Function GetDoc(ByVal id_doc As Integer, ByVal doc As I_SMAPDocument, ByVal attribs As DOCATTRIB()) As Boolean
            Dim r As DataRow = Row("d.id_doc = ?", id_doc)
            If r Is Nothing Then Return False
            FillDoc(r, doc, attribs)
            Return True
        End Function
        ''' <summary>Stores the document row (a new row gives the document its id) and its part names per language.</summary>
        Public Shared Sub WriteDoc(ByVal doc As I_SMAPDocument)
            Dim d As I_DocBase = CType(doc, I_DocBase)
            Dim vals As New List(Of Object)
            For i As Integer = 0 To Cols.Length - 1
                If i <> DOCATTRIB.ID_DOC Then vals.Add(d.Val(CType(i, DOCATTRIB)))
            Next
            If m_DeleteUGS AndAlso Administrative.DBInfo.HasUGSdb AndAlso Not IsEmptyGuid(d.GUIDDoc) Then UGS.RemoveAll(d.GUIDDoc)
            If d.ID > 0 AndAlso CInt(Executive.Scalar(Conn, "SELECT count(*) FROM documents WHERE id_doc = ?", d.ID)) > 0 Then
                vals.Add(d.ID)
                Executive.Exec(Conn, UpdateSQL, vals.ToArray)
            Else
                Executive.Exec(Conn, InsertSQL, vals.ToArray)
                d.ID = CInt(Executive.Scalar(Conn, "SELECT last_insert_rowid()"))
            End If
            Dim names As Dictionary(Of Integer, String) = Executive.LangTexts(doc, "PARTNAME")
            If Not names.ContainsKey(doc.Lang) AndAlso Not IsDBEmpty(vals(DOCATTRIB.PARTNAME)) Then names(doc.Lang) = CStr(vals(DOCATTRIB.PARTNAME))
            Executive.Exec(Conn, "DELETE FROM lngdoc WHERE id_doc = ?", d.ID)
            For Each kv As KeyValuePair(Of Integer, String) In names
                Executive.Exec(Conn, "INSERT INTO lngdoc (id_doc, id_lang, PartName) VALUES (?, ?, ?)", d.ID, kv.Key, kv.Value)
            Next
        End Sub
        ''' <summary>Removes the document with its names, values and defaults (and its links when bKillLinks); raises DocumentRemoved.</summary>
        Public Shared Sub RemoveDoc(ByVal id_doc As Integer, ByVal bKillLinks As Boolean)
            If m_DeleteUGS AndAlso Administrative.DBInfo.HasUGSdb Then
                Dim g As Object = Executive.Scalar(Conn, "SELECT aGUID FROM documents WHERE id_doc = ?", id_doc)
                If g IsNot Nothing AndAlso Not IsEmptyGuid(CStr(g)) Then UGS.RemoveAll(CStr(g))
            End If
            For Each t As String In New String() {"documents", "lngdoc", "prop_vals", "int_vals", "catdefault"}
                Executive.Exec(Conn, "DELETE FROM " & t & " WHERE id_doc = ?", id_doc)
            Next
            If bKillLinks Then Executive.Exec(Conn, "DELETE FROM links WHERE id_doc = ? OR id_linked = ?", id_doc, id_doc)
            RaiseEvent DocumentRemoved(id_doc)
        End Sub
        Public Shared Sub UpdateStatus(ByVal id_doc As Integer, ByVal status As STATUS)
            Executive.Exec(Conn, "UPDATE documents SET StatusID = ? WHERE id_doc = ?", status, id_doc)
        End Sub
        Public Shared Sub SetDocVersion(ByVal id_doc As Integer, ByVal version As SmapVersion)
            Executive.Exec(Conn, "UPDATE documents SET Version = ? WHERE id_doc = ?", version.ToInteger, id_doc)
        End Sub
        ''' <summary>A document was stored for the first time: the lists that hold it read it again.</summary>
        Public Shared Sub onDocAdded(ByVal doc As I_SMAPDocument)
            RaiseEvent DocumentUpdated(doc)
        End Sub
        Public Shared Sub onDocUpdated(ByVal doc As I_SMAPDocument)
            RaiseEvent DocumentUpdated(doc)
        End Sub
        ''' <summary>The id of the document at a path (case ignored), -1 when there is none.</summary>
        Public Shared Function Get_DocID_By_FilePath(ByVal filePath As String) As Integer
            Return Executive.ID(Executive.Scalar(Conn, "SELECT id_doc FROM documents WHERE Filepath = ? ORDER BY id_doc LIMIT 1", filePath))
        End Function
        Public Shared Function Get_DocID_By_GUIDVer(ByVal gv As GUIDVer) As Integer
            Return Get_DocID_By_GUIDVer(gv.GUID, gv.Version.ToInteger)
        End Function
        Public Shared Function Get_DocID_By_GUIDVer(ByVal guid As String, ByVal version As Integer) As Integer
            Return Executive.ID(Executive.Scalar(Conn, "SELECT id_doc FROM documents WHERE aGUID = ? AND Version = ? ORDER BY id_doc LIMIT 1", guid, version))
        End Function
        ''' <summary>The ids of the versions of a part, newest version first.</summary>
        Public Shared Function Get_DocIDs_By_GUID(ByVal guid As String) As Integer()
            Return Executive.Table(Conn, "SELECT id_doc FROM documents WHERE aGUID = ? ORDER BY Version DESC, id_doc", guid).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray
        End Function
        ''' <summary>The path of the document whose file name without extension is the given one; INVALID_FILENAME_CHAR when none.</summary>
        Public Shared Function GetDocByFilename(ByVal fileNameWE As String) As String
            For Each r As DataRow In Executive.Table(Conn, "SELECT Filepath FROM documents WHERE Filepath LIKE ? ORDER BY id_doc", "%" & fileNameWE & "%").Rows
                If String.Compare(FileServer.GetFileNameWithoutExtension(CStr(r(0))), fileNameWE, True) = 0 Then Return CStr(r(0))
            Next
            Return INVALID_FILENAME_CHAR
        End Function
        ''' <summary>Gives the document its part names in every language (the one of the program last).</summary>
        Public Shared Sub LoadDocML(ByVal doc As I_SMAPDocument)
            For Each r As DataRow In Executive.Table(Conn, "SELECT id_lang, PartName FROM lngdoc WHERE id_doc = ? ORDER BY id_lang = ?, id_lang", doc.ID, Executive.RunLang).Rows
                doc.AddLang(CStr(r(1)), CType(CInt(r(0)), Language))
            Next
        End Sub
        Public Shared Sub AddLink(ByVal id_doc As Integer, ByVal id_linked As Integer, ByVal type As LinkType)
            Executive.Exec(Conn, "INSERT OR IGNORE INTO links (id_doc, id_linked, type) VALUES (?, ?, ?)", id_doc, id_linked, type)
        End Sub
        ''' <summary>Moves the links of a removed document (first id) to the document that replaces it (second id).</summary>
        Public Shared Sub UpdateLink(ByVal id_doc As Integer, ByVal id_linked As Integer)
            Executive.Exec(Conn, "UPDATE OR IGNORE links SET id_doc = ? WHERE id_doc = ?", id_linked, id_doc)
            Executive.Exec(Conn, "UPDATE OR IGNORE links SET id_linked = ? WHERE id_linked = ?", id_linked, id_doc)
            Executive.Exec(Conn, "DELETE FROM links WHERE id_doc = ? OR id_linked = ?", id_doc, id_doc)
        End Sub
        ''' <summary>Removes the links the document has to others.</summary>
        Public Shared Sub RemoveLinks(ByVal id_doc As Integer)
            Executive.Exec(Conn, "DELETE FROM links WHERE id_doc = ?", id_doc)
        End Sub
        Private Shared Function LinkRows(ByVal from As String, ByVal [to] As String, ByVal id As Integer) As DataTable
            Return Executive.Table(Conn, "SELECT l.type, d.* FROM links l JOIN documents d ON d.id_doc = l." & [to] & " WHERE l." & from & " = ? ORDER BY l.type, d.id_doc", id)
        End Function
        ''' <summary>The documents the document links to, in its Links and InterPLinks (taken from DA or added to it).</summary>
        Public Shared Sub GetLinkedFiles(ByVal doc As I_SMAPDocument, ByVal DA As I_SMAPDocArray)
            Dim h As I_LinkHolder = CType(doc, I_LinkHolder)
            For Each r As DataRow In LinkRows("id_doc", "id_linked", doc.ID).Rows
                Dim d As I_Document = CType(DocIn(DA, r, DocAll, False), I_Document)
                If CInt(r("type")) = LinkType.LNKINTERP Then h.InterPLinks.Add(d) Else h.Links.Add(d)
            Next
        End Sub
        ''' <summary>The documents that link to the document, in its References and InterPReferences.</summary>
        Public Shared Sub GetReferecedFiles(ByVal doc As I_SMAPDocument, ByVal DA As I_SMAPDocArray)
            Dim h As I_ReferenceHolder = CType(doc, I_ReferenceHolder)
            For Each r As DataRow In LinkRows("id_linked", "id_doc", doc.ID).Rows
                Dim d As I_Document = CType(DocIn(DA, r, DocAll, False), I_Document)
                If CInt(r("type")) = LinkType.LNKINTERP Then h.InterPReferences.Add(d) Else h.References.Add(d)
            Next
        End Sub
        ''' <summary>Fills DA with the documents of the filter, with their values.</summary>
        Public Shared Sub ProcessFilter(ByVal filter As DBFilter, ByVal DA As I_SMAPDocArray)
            Dim args As New List(Of Object)
            Dim where As String = Executive.DocsSQL(If(filter Is Nothing, Nothing, filter.Term), args)
            LoadDocs(DA, Executive.Table(Conn, "SELECT d.* FROM documents d WHERE " & where & " ORDER BY d.id_doc", args.ToArray))
        End Sub
        ''' <summary>A new temporary table of the ids of the documents of the filter; returns its name.</summary>
        Public Shared Function ProcessFilter(ByVal filter As DBFilter) As String
            Dim args As New List(Of Object)
            Dim where As String = Executive.DocsSQL(If(filter Is Nothing, Nothing, filter.Term), args)
            Dim name As String = Executive.TempName("f")
            Executive.Exec(Conn, "CREATE TEMP TABLE " & name & " AS SELECT d.id_doc FROM documents d WHERE " & where, args.ToArray)
            Return name
        End Function
        ''' <summary>
        ''' A new temporary table of the filtered documents in ascending order of the pager's sort
        ''' (a property value, a document attribute, else the id) with their position; sets the
        ''' pager's Count and returns the table's name.
        ''' </summary>
        Public Shared Function Loadpager(ByVal pager As I_Pager, ByVal tempTable As String) As String
            Dim p As Object = pager
            Dim args As New List(Of Object)
            Dim join As String = "", key As String = "d.id_doc"
            If p.SortByID_Prop IsNot Nothing Then
                join = " LEFT JOIN prop_vals pv ON pv.id_doc = d.id_doc AND pv.id_prop = ?"
                args.Add(CInt(p.SortByID_Prop.ID_Prop))
                key = "pv.numval, pv.strval, d.id_doc"
            ElseIf CInt(p.SortBYDOC) >= 0 Then
                key = ColumnSQL(CType(p.SortBYDOC, DOCATTRIB)) & ", d.id_doc"
            End If
            Dim name As String = Executive.TempName("s")
            Executive.Exec(Conn, "CREATE TEMP TABLE " & name & " (pos INTEGER PRIMARY KEY, id_doc INTEGER NOT NULL)")
            Executive.Exec(Conn, "INSERT INTO " & name & " (id_doc) SELECT d.id_doc FROM " & Executive.CheckName(tempTable) & " f JOIN documents d ON d.id_doc = f.id_doc" & join & " ORDER BY " & key, args.ToArray)
            pager.Count = CInt(Executive.Scalar(Conn, "SELECT count(*) FROM " & name))
            Return name
        End Function
        ''' <summary>Loads count documents from position start of a sorted table into the pager's Data.</summary>
        Public Shared Sub pg_LoadPage(ByVal pager As I_Pager, ByVal tempTable As String, ByVal start As Integer, ByVal count As Integer)
            If count <= 0 Then Exit Sub
            Dim DA As I_SMAPDocArray = CObj(pager).Data
            LoadDocs(DA, Executive.Table(Conn, "SELECT d.* FROM " & Executive.CheckName(tempTable) & " s JOIN documents d ON d.id_doc = s.id_doc ORDER BY s.pos LIMIT ? OFFSET ?", count, start))
        End Sub
        ''' <summary>
        ''' True when a document meets the clauses: those on the document id must hold, and of the
        ''' others any one.
        ''' </summary>
        Public Shared Function bmkShow(ByVal term As DocDNFTerm) As Boolean
            Dim pins As New List(Of String), pinArgs As New List(Of Object)
            Dim anyOf As New List(Of String), anyArgs As New List(Of Object)
            For Each c As DocClause In term
                If c.Attrib = DOCATTRIB.ID_DOC Then
                    pins.Add(Executive.Compare(ColumnSQL(c.Attrib), c.Comparation, c.Value, pinArgs))
                Else
                    anyOf.Add(Executive.Compare(ColumnSQL(c.Attrib), c.Comparation, c.Value, anyArgs))
                End If
            Next
            If anyOf.Count > 0 Then pins.Add("(" & String.Join(" OR ", anyOf) & ")")
            If pins.Count = 0 Then pins.Add("1 = 1")
            pinArgs.AddRange(anyArgs)
            Return CInt(Executive.Scalar(Conn, "SELECT count(*) FROM documents d WHERE " & String.Join(" AND ", pins), pinArgs.ToArray)) > 0
        End Function

        ''' <summary>True when text fits a template: same length, its letters equal (case ignored), a '?' for a letter or digit.</summary>
        Private Shared Function FitsTemplate(ByVal template As String, ByVal text As String) As Boolean
            If text.Length <> template.Length Then Return False
            For i As Integer = 0 To text.Length - 1
                If template(i) = "?"c Then
                    If Not Char.IsLetterOrDigit(text(i)) Then Return False
                ElseIf Char.ToUpperInvariant(template(i)) <> Char.ToUpperInvariant(text(i)) Then
                    Return False
                End If
            Next
            Return True
        End Function
        Private Shared Function MaxFitting(ByVal texts As IEnumerable(Of String), ByVal template As String, ByVal initValue As String, ByVal bStripExt As Boolean) As String
            Dim best As String = "#"
            For Each t As String In texts
                Dim n As String = If(bStripExt, FileServer.GetFileNameWithoutExtension(t), t)
                If Not FitsTemplate(template, n) OrElse String.Compare(n, initValue, True) < 0 Then Continue For
                If best = "#" OrElse String.Compare(n, If(bStripExt, FileServer.GetFileNameWithoutExtension(best), best), True) > 0 Then best = t
            Next
            Return best
        End Function
        ''' <summary>The highest file name (with extension) of the template from initValue on; "#" when there is none.</summary>
        Public Shared Function Gener_Get_MaxName(ByVal template As String, ByVal initValue As String) As String
            Dim names = Executive.Table(Conn, "SELECT Filepath FROM documents").Rows.Cast(Of DataRow).Select(Function(r) FileServer.GetFileName(CStr(r(0))))
            Return MaxFitting(names, template, initValue, True)
        End Function
        ''' <summary>The highest value of the template of a property (by GUID, or by name without one); "#" when there is none.</summary>
        Public Shared Function Gener_Get_MaxName_byProp(ByVal template As String, ByVal guidProp As String, ByVal propName As String) As String
            Dim t As DataTable
            If IsEmptyGuid(guidProp) Then
                t = Executive.Table(Conn, "SELECT pv.strval FROM prop_vals pv WHERE pv.id_prop IN (SELECT id_prop FROM lngprop WHERE name = ?)", propName)
            Else
                t = Executive.Table(Conn, "SELECT pv.strval FROM prop_vals pv JOIN properties p ON p.id_prop = pv.id_prop WHERE p.aGUID = ?", guidProp)
            End If
            Return MaxFitting(t.Rows.Cast(Of DataRow).Select(Function(r) Executive.Str(r(0))), template, "", False)
        End Function
        ''' <summary>The documents of a part name and file name (without extension): columns id_doc and version.</summary>
        Public Shared Function std_PartNameVerID(ByVal partName As String, ByVal fileNameWE As String) As DataTable
            Dim t As DataTable = Executive.Table(Conn, "SELECT id_doc, Version AS version, Filepath FROM documents WHERE PartName = ? ORDER BY Version DESC, id_doc", partName)
            For Each r As DataRow In t.Select()
                If String.Compare(FileServer.GetFileNameWithoutExtension(CStr(r("Filepath"))), fileNameWE, True) <> 0 Then t.Rows.Remove(r)
            Next
            t.Columns.Remove("Filepath")
            Return t
        End Function
        ''' <summary>
        ''' The stored documents of the document's part GUID, newest version first: Version, status,
        ''' id_doc and the catalog of their category (sCatalog); Nothing when there is none.
        ''' </summary>
        Public Shared Function std_GUIDVerID(ByVal doc As I_SMAPDocument) As DataTable
            Dim g As String = CType(doc, I_DocBase).GUIDVer.GUID
            If IsEmptyGuid(g) Then Return Nothing
            Dim t As DataTable = Executive.Table(Conn, "SELECT d.Version, d.StatusID AS status, d.id_doc, IFNULL(c.catalog, 0) AS sCatalog FROM documents d LEFT JOIN categories c ON c.id_cat = d.id_cat WHERE d.aGUID = ? ORDER BY d.Version DESC, d.id_doc", g)
            If t.Rows.Count = 0 Then Return Nothing
            Return t
        End Function
        ''' <summary>The paths of the documents imported from a file of this name (their parent is the name with "_im").</summary>
        Public Shared Function im_IsParentIN(ByVal fileName As String) As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(Executive.Table(Conn, "SELECT Filepath FROM documents WHERE parentDoc = ? ORDER BY id_doc", fileName & "_im"))
            Return ds
        End Function
        Public Shared Sub rvSetLastRev(ByVal id_doc As Integer, ByVal bLast As Boolean)
            Executive.Exec(Conn, "UPDATE documents SET LasRev = ? WHERE id_doc = ?", If(bLast, 1, 0), id_doc)
        End Sub
        Private Shared Sub FillFirst(ByVal doc As I_SMAPDocument, ByVal where As String, ByVal ParamArray args() As Object)
            Dim t As DataTable = Executive.Table(Conn, "SELECT d.* FROM documents d WHERE " & where & " ORDER BY d.Revision DESC, d.Version DESC, d.id_doc LIMIT 1", args)
            If t.Rows.Count > 0 Then FillDoc(t.Rows(0), doc, DocAll)
        End Sub
        ''' <summary>Fills doc with the latest revision (then version) of the documents of an origin.</summary>
        Public Shared Sub rvGetLatestRevisionORIG(ByVal origName As String, ByVal doc As I_SMAPDocument)
            FillFirst(doc, "d.origDoc = ?", origName)
        End Sub
        ''' <summary>Fills doc with the latest version of one revision of the documents of an origin.</summary>
        Public Shared Sub rvGetLatestVersionORIG(ByVal origName As String, ByVal revision As Integer, ByVal doc As I_SMAPDocument)
            FillFirst(doc, "d.origDoc = ? AND d.Revision = ?", origName, revision)
        End Sub
        Public Shared Sub rvGetAllRevVerbyORIG(ByVal origName As String, ByVal DA As I_SMAPDocArray)
            LoadDocs(DA, Executive.Table(Conn, "SELECT d.* FROM documents d WHERE d.origDoc = ? ORDER BY d.id_doc", origName))
        End Sub
        Public Shared Sub rvGetDocsByPARENT(ByVal parentName As String, ByVal DA As I_SMAPDocArray)
            LoadDocs(DA, Executive.Table(Conn, "SELECT d.* FROM documents d WHERE d.parentDoc = ? ORDER BY d.id_doc", parentName))
        End Sub
        ''' <summary>The documents of an origin (column Id_doc), latest revision and version first.</summary>
        Public Shared Function rvGetDocsByORIG(ByVal origName As String) As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(Executive.Table(Conn, "SELECT id_doc AS Id_doc, Filepath, Revision, Version FROM documents WHERE origDoc = ? ORDER BY Revision DESC, Version DESC, id_doc", origName))
            Return ds
        End Function
        Public Shared Sub rvGetDocByFilename(ByVal fileNameWE As String, ByVal doc As I_SMAPDocument)
            Dim p As String = GetDocByFilename(fileNameWE)
            If p <> INVALID_FILENAME_CHAR Then GetDoc(p, doc, DocAll)
        End Sub
        Private Shared ReadOnly SortCols As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"FilePath", "Filepath"}, {"PartName", "PartName"}, {"Priority", "Priority"}, {"Status", "StatusID"}, {"SourceFilePath", "SourceFilepath"}, {"aGUID", "aGUID"}}
        ''' <summary>
        ''' The documents of part GUIDs (all without any) in categories of GUIDs (any without any),
        ''' sorted by a DocSortBy name: id, GUID;version, local path, source path, part name,
        ''' priority and status per row.
        ''' </summary>
        Public Shared Function EDSGetDocs(ByVal guids As String(), ByVal cats As String(), ByVal sort As String) As String(,)
            Dim args As New List(Of Object), where As New List(Of String) From {"1 = 1"}
            If guids IsNot Nothing AndAlso guids.Length > 0 Then
                where.Add("d.aGUID IN (" & String.Join(", ", Enumerable.Repeat("?", guids.Length)) & ")")
                args.AddRange(guids)
            End If
            If cats IsNot Nothing AndAlso cats.Length > 0 Then
                where.Add("d.id_cat IN (SELECT id_cat FROM categories WHERE aGUID IN (" & String.Join(", ", Enumerable.Repeat("?", cats.Length)) & "))")
                args.AddRange(cats)
            End If
            Dim col As String = "Filepath"
            If sort IsNot Nothing AndAlso SortCols.ContainsKey(sort) Then col = SortCols(sort)
            Dim t As DataTable = Executive.Table(Conn, "SELECT d.* FROM documents d WHERE " & String.Join(" AND ", where) & " ORDER BY d." & col & ", d.id_doc", args.ToArray)
            Dim res(t.Rows.Count - 1, 6) As String
            For i As Integer = 0 To t.Rows.Count - 1
                Dim r As DataRow = t.Rows(i)
                res(i, 0) = CStr(r("id_doc"))
                res(i, 1) = New GUIDVer(CStr(r("aGUID")), CInt(r("Version"))).ToString
                res(i, 2) = FileServer.GetLocalPath(CStr(r("Filepath")))
                res(i, 3) = Executive.Str(r("SourceFilepath"))
                res(i, 4) = Executive.Str(r("PartName"))
                res(i, 5) = CStr(r("Priority"))
                res(i, 6) = CStr(r("StatusID"))
            Next
            Return res
        End Function
    End Class

    Public Class DBCat
        Public Shared Event CategoryAdded(ByVal cat As I_Category)
        Public Shared Event CategoryDeleted(ByVal id As Integer)
        Public Shared Event CategoriesDeleted(ByVal id() As Integer)

        Private Shared ReadOnly Property Conn() As SqliteConnection
            Get
                Return Administrative.Conn
            End Get
        End Property

        ''' <summary>Fills a category from its row and gives it its texts per language (those of the program last).</summary>
        Private Shared Sub FillCat(ByVal r As DataRow, ByVal cat As I_Category)
            cat.ID = CInt(r("id_cat"))
            cat.GUIDVer = New GUIDVer(CStr(r("aGUID")), CInt(r("Version")))
            cat.Branch = CStr(r("Branch"))
            cat.Specification = CStr(r("Spec"))
            cat.Catalog = CInt(r("catalog"))
            cat.Norma = CInt(r("norm"))
            cat.Navigation = CStr(r("Navigation"))
            cat.DXFcode = CStr(r("DXFcode"))
            GetML(cat)
        End Sub

        Public Shared ReadOnly Property RaiseEvents() As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Fills cats with the categories of the filter (the ones it names, with documents that meet
        ''' its clauses), their texts in lang when one is given.
        ''' </summary>
        Public Shared Sub ProcessFilter(ByVal filter As DBFilter, ByVal cats As I_CatArray, ByVal lang As Language)
            Dim term As FilterTerm = If(filter Is Nothing, Nothing, filter.Term)
            Dim args As New List(Of Object)
            Dim parts As New List(Of String) From {Executive.CatsSQL(term, "c.id_cat", args)}
            Dim clauses As String = Executive.ClausesSQL(term, args)
            If clauses <> "" Then parts.Add("c.id_cat IN (SELECT d.id_cat FROM documents d WHERE " & clauses & ")")
            parts.RemoveAll(Function(s) s = "")
            If parts.Count = 0 Then parts.Add("1 = 1")
            For Each r As DataRow In Executive.Table(Conn, "SELECT c.* FROM categories c WHERE " & String.Join(" AND ", parts) & " ORDER BY c.id_cat", args.ToArray).Rows
                Dim c As I_Category = cats.getNew
                FillCat(r, c)
                If lang <> Language.Empty Then c.Lang = lang
                cats.Add(c)
            Next
        End Sub
        Public Shared Function GetDocCountByIDCat(ByVal id_cat As Integer) As Integer
            Return CInt(Executive.Scalar(Conn, "SELECT count(*) FROM documents WHERE id_cat = ?", id_cat))
        End Function
        ''' <summary>The ids (first column) of the categories whose path in the classification begins with the prefix.</summary>
        Public Shared Function GetCatIDs_byCSPrefix(ByVal prefix As String) As DataTable
            Dim p As String = prefix.Replace("\", "\\").Replace("%", "\%").Replace("_", "\_") & "%"
            Return Executive.Table(Conn, "SELECT id_cat FROM categories WHERE Branch LIKE ? ESCAPE '\' OR id_cat IN (SELECT id_cat FROM lngcat WHERE Branch LIKE ? ESCAPE '\') ORDER BY id_cat", p, p)
        End Function
        ''' <summary>The id of the category of a path (in any language) and version, -1 when there is none.</summary>
        Public Shared Function GetCatID_bybranchver(ByVal branch As String, ByVal version As Integer) As Integer
            Return Executive.ID(Executive.Scalar(Conn, "SELECT id_cat FROM categories WHERE Version = ? AND (Branch = ? OR id_cat IN (SELECT id_cat FROM lngcat WHERE Branch = ?)) ORDER BY id_cat LIMIT 1", version, branch, branch))
        End Function
        Public Shared Function GetCatID_byGUIDver(ByVal guid As String, ByVal version As Integer) As Integer
            Return Executive.ID(Executive.Scalar(Conn, "SELECT id_cat FROM categories WHERE aGUID = ? AND Version = ? ORDER BY id_cat LIMIT 1", guid, version))
        End Function
        ''' <summary>Gives the category its stored texts (path and specification) per language; texts it holds stay.</summary>
        Public Shared Sub GetML(ByVal cat As I_Category)
            For Each r As DataRow In Executive.Table(Conn, "SELECT id_lang, Branch, Spec FROM lngcat WHERE id_cat = ? ORDER BY id_lang = ?, id_lang", cat.ID, Executive.RunLang).Rows
                CObj(cat).AddLang(CStr(r(1)), CStr(r(2)), CType(CInt(r(0)), Language))
            Next
        End Sub
        Public Shared Function LoadCat(ByVal id_cat As Integer, ByVal cat As I_Category) As Boolean
            Dim t As DataTable = Executive.Table(Conn, "SELECT * FROM categories WHERE id_cat = ?", id_cat)
            If t.Rows.Count = 0 Then Return False
            FillCat(t.Rows(0), cat)
            Return True
        End Function
        Public Shared Sub LoadCatsProp(ByVal id_cat As Integer, ByVal props As I_SMAPPropArray)
            DBProp.ReadCatsProp("WHERE cp.id_cat = ?", props, id_cat)
        End Sub
        Public Shared Function LoadCatDoc(ByVal id_cat As Integer, ByVal cat As I_Category, ByVal attribs As DOCATTRIB()) As Boolean
            Dim DA As I_SMAPDocArray = CType(cat, I_SMAPDocArray)
            For Each r As DataRow In Executive.Table(Conn, "SELECT d.* FROM documents d WHERE d.id_cat = ? ORDER BY d.id_doc", id_cat).Rows
                If DA.Contains(CInt(r("id_doc"))) Then Continue For
                Dim d As I_SMAPDocument = DA.getNew(id_cat)
                DBDoc.FillDoc(r, d, attribs)
                DA.Add(CType(d, I_Document))
            Next
            Return True
        End Function
        ''' <summary>Gives the documents the category holds their stored values.</summary>
        Public Shared Function LoadCatDocProps(ByVal id_cat As Integer, ByVal cat As I_Category) As Boolean
            Dim DA As I_SMAPDocArray = CType(cat, I_SMAPDocArray)
            For Each r As DataRow In DBDoc.ValRows("pv.id_doc IN (SELECT id_doc FROM documents WHERE id_cat = ?)", id_cat).Rows
                Dim d As I_SMAPDocument = DA.GetISmapDoc(CInt(r("id_doc")))
                If d IsNot Nothing Then DBDoc.AddVal(CType(d, I_Document).Properties, r)
            Next
            Return True
        End Function
        ''' <summary>
        ''' Fills the category's CSData with the connection systems (table CS: id_cs, name) that the
        ''' UGS application data base holds for its parts; empty without that data base.
        ''' </summary>
        Public Shared Sub LoadCatCS(ByVal cat As I_Category)
            Dim cs As DataTable = cat.CSData.Tables.Add("CS")
            cs.Columns.Add("id_cs", GetType(Integer))
            cs.Columns.Add("name", GetType(String))
            If Not Administrative.DBInfo.HasUGSdb Then Exit Sub
            Dim guids() As Object = Executive.Table(Conn, "SELECT DISTINCT aGUID FROM documents WHERE id_cat = ?", cat.ID).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray
            If guids.Length = 0 Then Exit Sub
            For Each r As DataRow In Executive.Table(UGS.Conn, "SELECT DISTINCT c.id_cs, c.name FROM ugs_cs c JOIN ugs_cs_val v ON v.id_cs = c.id_cs WHERE v.aGUID IN (" & String.Join(", ", Enumerable.Repeat("?", guids.Length)) & ") ORDER BY c.id_cs", guids).Rows
                cs.Rows.Add(CInt(r(0)), CStr(r(1)))
            Next
        End Sub
        ''' <summary>
        ''' Adds the category's default values to defaults: the value objects of its documents (those
        ''' it holds), marked as defaults.
        ''' </summary>
        Public Shared Sub LoadCatDefaults(ByVal id_cat As Integer, ByVal defaults As ValueList, ByVal cat As I_Category)
            Dim DA As I_SMAPDocArray = TryCast(cat, I_SMAPDocArray)
            If DA Is Nothing Then Exit Sub
            For Each r As DataRow In Executive.Table(Conn, "SELECT id_doc, id_prop, strval, numval, valformat FROM catdefault WHERE id_cat = ? ORDER BY id_doc, id_prop", id_cat).Rows
                Dim d As I_SMAPDocument = DA.GetISmapDoc(CInt(r("id_doc")))
                If d Is Nothing Then Continue For
                Dim pm As I_PropMan = CType(d, I_Document).Properties
                Dim v As I_Value = pm.GetValue(CInt(r("id_prop")))
                If v Is Nothing Then
                    pm.Add(CInt(r("id_doc")), CInt(r("id_prop")), Executive.Num(r("numval")), Executive.Str(r("strval")), CType(CInt(r("valformat")), VAL_FORMAT))
                    v = pm.GetValue(CInt(r("id_prop")))
                End If
                v.Default = True
                defaults.Add(v)
            Next
        End Sub
        ''' <summary>Stores a default value of a stored document of the category; False when that document is not stored.</summary>
        Public Shared Function AddCatDefault(ByVal val As I_Value, ByVal id_cat As Integer) As Boolean
            If val.ID_Doc <= 0 Or val.ID_Prop <= 0 Or id_cat <= 0 Then Return False
            Return Executive.Exec(Conn, "INSERT OR REPLACE INTO catdefault (id_cat, id_doc, id_prop, strval, numval, valformat) " & _
                "SELECT ?, ?, ?, ?, ?, ? WHERE EXISTS (SELECT 1 FROM documents WHERE id_doc = ?)", _
                id_cat, val.ID_Doc, val.ID_Prop, val.StrVal, val.NumVal, val.ValFormat, val.ID_Doc) > 0
        End Function
        Public Shared Sub DeleteCatDefault(ByVal id_doc As Integer, ByVal id_cat As Integer)
            Executive.Exec(Conn, "DELETE FROM catdefault WHERE id_doc = ? AND id_cat = ?", id_doc, id_cat)
        End Sub
        ''' <summary>
        ''' Stores the category with its texts per language. A category not stored yet takes the id
        ''' of the stored one of its GUID (its path without a GUID) and version, else a new one.
        ''' </summary>
        Public Shared Sub WriteCat(ByVal cat As I_Category)
            Dim ver As Integer = cat.GUIDVer.Version.ToInteger
            Dim id As Integer = -1
            If cat.ID > 0 AndAlso CInt(Executive.Scalar(Conn, "SELECT count(*) FROM categories WHERE id_cat = ?", cat.ID)) > 0 Then
                id = cat.ID
            ElseIf Not IsEmptyGuid(cat.GUIDCat) Then
                id = GetCatID_byGUIDver(cat.GUIDCat, ver)
            Else
                id = Executive.ID(Executive.Scalar(Conn, "SELECT id_cat FROM categories WHERE Branch = ? AND Version = ? ORDER BY id_cat LIMIT 1", cat.Branch, ver))
            End If
            Dim vals() As Object = {If(cat.GUIDCat, EMPTY_GUID), ver, If(cat.Branch, ""), If(cat.Specification, ""), cat.Catalog, cat.Norma, If(cat.Navigation, "#"), If(cat.DXFcode, "#")}
            If id > 0 Then
                Executive.Exec(Conn, "UPDATE categories SET aGUID = ?, Version = ?, Branch = ?, Spec = ?, catalog = ?, norm = ?, Navigation = ?, DXFcode = ? WHERE id_cat = ?", vals.Concat(New Object() {id}).ToArray)
            Else
                Executive.Exec(Conn, "INSERT INTO categories (aGUID, Version, Branch, Spec, catalog, norm, Navigation, DXFcode) VALUES (?, ?, ?, ?, ?, ?, ?, ?)", vals)
                id = CInt(Executive.Scalar(Conn, "SELECT last_insert_rowid()"))
            End If
            cat.ID = id
            Dim branches As Dictionary(Of Integer, String) = Executive.LangTexts(cat, "BRANCH")
            Dim specs As Dictionary(Of Integer, String) = Executive.LangTexts(cat, "SPEC")
            If Not branches.ContainsKey(cat.Lang) AndAlso Not String.IsNullOrEmpty(cat.Branch) Then branches(cat.Lang) = cat.Branch : specs(cat.Lang) = If(cat.Specification, "")
            Executive.Exec(Conn, "DELETE FROM lngcat WHERE id_cat = ?", id)
            For Each kv As KeyValuePair(Of Integer, String) In branches
                Executive.Exec(Conn, "INSERT INTO lngcat (id_cat, id_lang, Branch, Spec) VALUES (?, ?, ?, ?)", id, kv.Key, kv.Value, If(specs.ContainsKey(kv.Key), specs(kv.Key), ""))
            Next
        End Sub
        Public Shared Sub onCategoryAdded(ByVal cat As I_Category)
            RaiseEvent CategoryAdded(cat)
        End Sub
        ''' <summary>True unless the stored unit class of the property differs from the given one.</summary>
        Public Shared Function TestUnitclass(ByVal id_cat As Integer, ByVal id_prop As Integer, ByVal uc As UNIT_CLASS) As Boolean
            Dim v As Object = Executive.Scalar(Conn, "SELECT unitclass FROM properties WHERE id_prop = ?", id_prop)
            Return v Is Nothing OrElse CInt(v) = uc
        End Function
        ''' <summary>The properties of the categories: their characteristics and those their documents have values of.</summary>
        Public Shared Function getAllCatProps(ByVal cats As CatListID) As PropertyIDList
            Dim res As New PropertyIDList
            If cats.Count = 0 Then Return res
            Dim ids() As Object = cats.Cast(Of Object).Select(Function(c) CObj(CInt(c))).ToArray
            Dim q As String = String.Join(", ", Enumerable.Repeat("?", ids.Length))
            For Each r As DataRow In Executive.Table(Conn, "SELECT id_prop FROM cats_prop WHERE id_cat IN (" & q & ") UNION " & _
                "SELECT pv.id_prop FROM prop_vals pv JOIN documents d ON d.id_doc = pv.id_doc WHERE d.id_cat IN (" & q & ") ORDER BY 1", ids.Concat(ids).ToArray).Rows
                res.Add(CInt(r(0)))
            Next
            Return res
        End Function
    End Class

    Public Class DBProp
        Public Shared Event PropertyAdded(ByVal p As I_Property)
        Public Shared Event PropertySMAPAdded(ByVal p As I_SMAPProperty)
        Public Shared Event PropertyRemoved(ByVal id As Integer)
        Public Shared Event AfterCleanProperties()

        Private Shared ReadOnly Property Conn() As SqliteConnection
            Get
                Return Administrative.Conn
            End Get
        End Property

        ''' <summary>The names of the properties per language, the default language first.</summary>
        Private Shared Function Names() As Dictionary(Of Integer, List(Of KeyValuePair(Of Integer, String)))
            Dim res As New Dictionary(Of Integer, List(Of KeyValuePair(Of Integer, String)))
            For Each r As DataRow In Executive.Table(Conn, "SELECT id_prop, id_lang, name FROM lngprop ORDER BY id_prop, id_lang <> ?, id_lang", Settings.DefaultLanguage).Rows
                Dim id As Integer = CInt(r(0))
                If Not res.ContainsKey(id) Then res(id) = New List(Of KeyValuePair(Of Integer, String))
                res(id).Add(New KeyValuePair(Of Integer, String)(CInt(r(1)), CStr(r(2))))
            Next
            Return res
        End Function
        ''' <summary>Fills a property definition from a properties row p and its names (the default language's without one of the program).</summary>
        Private Shared Sub FillProp(ByVal r As DataRow, ByVal p As I_Property, ByVal names As Dictionary(Of Integer, List(Of KeyValuePair(Of Integer, String))))
            p.ID = CInt(r("id_prop"))
            p.GUIDProp = CStr(r("aGUID"))
            p.SmapType = CType(CInt(r("smap_type")), PROP_CLASS)
            p.UnitClass = CType(CInt(r("unitclass")), UNIT_CLASS)
            If Not names.ContainsKey(p.ID) Then Exit Sub
            p.Name = names(p.ID)(0).Value
            For Each kv As KeyValuePair(Of Integer, String) In names(p.ID)
                CObj(p).AddLangName(kv.Value, CType(kv.Key, Language))
            Next
        End Sub
        ''' <summary>Writes the names of a property per language (its Name in the language of the program without any).</summary>
        Friend Shared Sub WriteNames(ByVal c As SqliteConnection, ByVal p As I_Property)
            Dim texts As Dictionary(Of Integer, String) = Executive.LangTexts(p, "NAME")
            If texts.Count = 0 AndAlso Not String.IsNullOrEmpty(p.Name) Then texts(Executive.RunLang) = p.Name
            Executive.Exec(c, "DELETE FROM lngprop WHERE id_prop = ?", p.ID)
            For Each kv As KeyValuePair(Of Integer, String) In texts
                Executive.Exec(c, "INSERT INTO lngprop (id_prop, id_lang, name) VALUES (?, ?, ?)", p.ID, kv.Key, kv.Value)
            Next
        End Sub
        Friend Shared Sub ReadCatsProp(ByVal where As String, ByVal props As I_SMAPPropArray, ByVal ParamArray args() As Object)
            Dim n = Names()
            For Each r As DataRow In Executive.Table(Conn, "SELECT p.*, cp.id_cat, cp.unit, cp.customunit, cp.variable, cp.flags, cp.label FROM cats_prop cp JOIN properties p ON p.id_prop = cp.id_prop " & where & " ORDER BY cp.id_cat, cp.id_prop", args).Rows
                Dim p As I_SMAPProperty = props.getNew
                FillProp(r, p, n)
                p.id_cat = CInt(r("id_cat"))
                p.Unit = CType(CInt(r("unit")), UNIT)
                p.CustomUnit = Executive.Str(r("customunit"))
                p.Variable = Executive.Str(r("variable"))
                p.Flags = CType(CInt(r("flags")), PROP_FLAG)
                p.Label = Executive.Str(r("label"))
                props.Add(p)
            Next
        End Sub

        ''' <summary>Adds every stored property definition to props.</summary>
        Public Shared Sub ReadAllProperties(ByVal props As I_PropArray)
            Dim n = Names()
            For Each r As DataRow In Executive.Table(Conn, "SELECT * FROM properties ORDER BY id_prop").Rows
                Dim p As I_Property = CObj(props).getNew()
                FillProp(r, p, n)
                props.Add(p)
            Next
        End Sub
        ''' <summary>Adds the characteristics of every category to props.</summary>
        Public Shared Sub ReadAllCatsProp(ByVal props As I_SMAPPropArray)
            ReadCatsProp("", props)
        End Sub
        ''' <summary>Adds the stored values of a document to vals; False when the document is not stored.</summary>
        Public Shared Function ReadDocProps(ByVal id_doc As Integer, ByVal vals As I_ValArray) As Boolean
            If CInt(Executive.Scalar(Conn, "SELECT count(*) FROM documents WHERE id_doc = ?", id_doc)) = 0 Then Return False
            For Each r As DataRow In DBDoc.ValRows("pv.id_doc = ?", id_doc).Rows
                Dim v As I_Value = vals.getNew
                v.ID_Doc = id_doc
                v.ID_Prop = CInt(r("id_prop"))
                v.StrVal = Executive.Str(r("strval"))
                v.ValFormat = CType(CInt(r("valformat")), VAL_FORMAT)
                v.NumVal(0) = Executive.Num(r("numval"))
                v.NumVal(1) = Executive.Num(r("num_2"))
                v.Default = CInt(r("isdef")) <> 0
                vals.Add(v)
            Next
            Return True
        End Function
        ''' <summary>
        ''' Stores a property definition not stored yet (found by name for a custom property or one
        ''' without GUID, else by GUID), giving it its id; a characteristic of a category is also
        ''' stored with the category. Raises PropertyAdded and PropertySMAPAdded for new rows.
        ''' </summary>
        Public Shared Function Synchronize(ByVal p As I_Property) As SYNCHRONIZE_CMD
            Dim added As Boolean = False
            If p.ID <= 0 Then
                Dim id As Object
                If p.SmapType = PROP_CLASS.CUSTOM OrElse IsEmptyGuid(p.GUIDProp) Then
                    id = Executive.Scalar(Conn, "SELECT p.id_prop FROM properties p JOIN lngprop l ON l.id_prop = p.id_prop WHERE p.smap_type = ? AND l.name = ? ORDER BY p.id_prop LIMIT 1", p.SmapType, p.Name)
                Else
                    id = Executive.Scalar(Conn, "SELECT id_prop FROM properties WHERE aGUID = ? ORDER BY id_prop LIMIT 1", p.GUIDProp)
                End If
                If id Is Nothing Then
                    Dim newID As Integer = CInt(Executive.Scalar(Conn, "SELECT MAX(IFNULL(MAX(id_prop), 0), ?) + 1 FROM properties", Executive.StdLastID))
                    Executive.Exec(Conn, "INSERT INTO properties (id_prop, aGUID, smap_type, unitclass) VALUES (?, ?, ?, ?)", newID, If(p.GUIDProp, EMPTY_GUID), p.SmapType, p.UnitClass)
                    p.ID = newID
                    WriteNames(Conn, p)
                    added = True
                Else
                    p.ID = CInt(id)
                End If
            End If
            Dim sp As I_SMAPProperty = TryCast(p, I_SMAPProperty)
            If sp IsNot Nothing AndAlso sp.id_cat > 0 Then
                Dim isNew As Boolean = CInt(Executive.Scalar(Conn, "SELECT count(*) FROM cats_prop WHERE id_cat = ? AND id_prop = ?", sp.id_cat, sp.ID)) = 0
                Executive.Exec(Conn, "INSERT OR REPLACE INTO cats_prop (id_cat, id_prop, unit, customunit, variable, flags, label) VALUES (?, ?, ?, ?, ?, ?, ?)", _
                    sp.id_cat, sp.ID, sp.Unit, sp.CustomUnit, sp.Variable, sp.Flags, sp.Label)
                If isNew Then RaiseEvent PropertySMAPAdded(sp)
            End If
            If added Then
                RaiseEvent PropertyAdded(p)
                Return SYNCHRONIZE_CMD.ADDED
            End If
            Return SYNCHRONIZE_CMD.FOUND
        End Function
        ''' <summary>Stores a value of a document (interval bounds in int_vals).</summary>
        Public Shared Sub WriteVal(ByVal id_doc As Integer, ByVal val As PropValTwin)
            If id_doc <= 0 Or val.Id_prop <= 0 Then Exit Sub
            Executive.Exec(Conn, "INSERT OR REPLACE INTO prop_vals (id_doc, id_prop, strval, numval, valformat) VALUES (?, ?, ?, ?, ?)", id_doc, val.Id_prop, val.strVal, val.numVal(0), val.ValFormat)
            If val.ValFormat = VAL_FORMAT.RANGE Then
                Executive.Exec(Conn, "INSERT OR REPLACE INTO int_vals (id_doc, id_prop, num_1, num_2) VALUES (?, ?, ?, ?)", id_doc, val.Id_prop, val.numVal(0), val.numVal(1))
            Else
                Executive.Exec(Conn, "DELETE FROM int_vals WHERE id_doc = ? AND id_prop = ?", id_doc, val.Id_prop)
            End If
        End Sub
        ''' <summary>Changes a stored value of a document; a value not stored stays so.</summary>
        Public Shared Sub UpdateVal(ByVal id_doc As Integer, ByVal val As PropValTwin)
            Executive.Exec(Conn, "UPDATE prop_vals SET strval = ?, numval = ?, valformat = ? WHERE id_doc = ? AND id_prop = ?", val.strVal, val.numVal(0), val.ValFormat, id_doc, val.Id_prop)
            Executive.Exec(Conn, "UPDATE int_vals SET num_1 = ?, num_2 = ? WHERE id_doc = ? AND id_prop = ?", val.numVal(0), val.numVal(1), id_doc, val.Id_prop)
        End Sub
        ''' <summary>True when no document at another path has this value of the property.</summary>
        Public Shared Function IsPropValUnique(ByVal id_prop As Integer, ByVal value As String, ByVal filePath As String) As Boolean
            Return CInt(Executive.Scalar(Conn, "SELECT count(*) FROM prop_vals pv JOIN documents d ON d.id_doc = pv.id_doc WHERE pv.id_prop = ? AND pv.strval = ? AND d.Filepath <> ?", id_prop, value, filePath)) = 0
        End Function
        ''' <summary>The part name of a document in the default language; "#" when it has none.</summary>
        Public Shared Function GetDefLngPArtname(ByVal id_doc As Integer) As String
            Dim v As Object = Executive.Scalar(Conn, "SELECT PartName FROM lngdoc WHERE id_doc = ? AND id_lang = ?", id_doc, Settings.DefaultLanguage)
            If v Is Nothing Then Return "#"
            Return CStr(v)
        End Function
    End Class

End Namespace

''' <summary>Connects to the SMAP data base, creating it when it does not exist.</summary>
Public Class DBCreator
    ''' <summary>
    ''' Creates the data base file (anew when bCreate) with the schema, the standard properties and
    ''' the languages, raising NewDatabase, and switches the program to it.
    ''' </summary>
    Public Shared Sub ConnectDB(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String, ByVal stdProps As I_PropArray, ByVal platform As Settings.eTargetPlatform, ByVal bCreate As Boolean)
        Dim f As String = DB.Executive.FileOf(server, dbName, Settings.DBType)
        DB.Administrative.CloseConn()
        If bCreate AndAlso System.IO.File.Exists(f) Then System.IO.File.Delete(f)
        If Not System.IO.File.Exists(f) Then
            Using c As SqliteConnection = DB.Executive.Open(f, True)
                DB.Executive.Exec(c, "BEGIN")
                If stdProps IsNot Nothing Then
                    For Each de As DictionaryEntry In stdProps
                        Dim p As I_Property = CType(de.Value, I_Property)
                        DB.Executive.Exec(c, "INSERT OR REPLACE INTO properties (id_prop, aGUID, smap_type, unitclass) VALUES (?, ?, ?, ?)", p.ID, p.GUIDProp, p.SmapType, p.UnitClass)
                        DB.DBProp.WriteNames(c, p)
                    Next
                    ' The file properties that generation writes besides the program's standard set.
                    For Each fid As FILE_ID In {FILE_ID.SW_ID, FILE_ID.CAD_ID}
                        DB.Executive.Exec(c, "INSERT INTO properties (id_prop, smap_type) VALUES (?, ?)", fid, PROP_CLASS.FILE)
                        For Each l As Language In LRS.Languages
                            DB.Executive.Exec(c, "INSERT INTO lngprop (id_prop, id_lang, name) VALUES (?, ?, ?)", fid, l, Utils.GetMulStr(fid.ToString, l))
                        Next
                    Next
                End If
                For Each l As Language In LRS.Languages
                    DB.Executive.Exec(c, "INSERT INTO alanguage (id_lang, name) VALUES (?, ?)", l, l.ToString)
                Next
                DB.Executive.Exec(c, "COMMIT")
            End Using
            DB.Administrative.OnNewDatabase()
        End If
        DB.Administrative.DBInfo.SetNewDBInfo(server, dbName, Settings.DBType, user, pwd)
        DB.Administrative.UseNewDBInfo()
    End Sub
End Class

''' <summary>Writes the parts of the categories to the data base of the UGS application.</summary>
Public Class UGS
    Private Shared m_Conn As SqliteConnection
    Private Shared m_File As String = ""

    ''' <summary>The UGS application data base the settings name (beside the SMAP one), created when missing.</summary>
    Friend Shared ReadOnly Property Conn() As SqliteConnection
        Get
            Dim f As String = DB.Executive.FileOf(Settings.DBServer, Settings.UGSAppDBName, DB.Executive.DBType.SQLITE)
            If m_Conn IsNot Nothing AndAlso String.Compare(f, m_File, True) <> 0 Then m_Conn.Dispose() : m_Conn = Nothing
            If m_Conn Is Nothing Then
                m_Conn = DB.Executive.Open(f, True)
                m_File = f
            End If
            Return m_Conn
        End Get
    End Property
    ''' <summary>Removes the connection-system values, bolted connection and frame records of a part.</summary>
    Friend Shared Sub RemoveAll(ByVal guid As String)
        cs_Remove(guid)
        BC_Remove(guid)
        FW_Remove(guid)
    End Sub

    ''' <summary>The id of a connection system of this name, added when new.</summary>
    Public Shared Function cs_Add(ByVal name As String) As Integer
        DB.Executive.Exec(Conn, "INSERT OR IGNORE INTO ugs_cs (name) VALUES (?)", name)
        Return CInt(DB.Executive.Scalar(Conn, "SELECT id_cs FROM ugs_cs WHERE name = ?", name))
    End Function
    Public Shared Sub cs_Add_Val(ByVal guid As String, ByVal id_cs As Integer, ByVal val As Double, ByVal strDisp As String, ByVal unit As Integer, ByVal unitClass As Integer, ByVal valFormat As Integer, ByVal io As Integer, ByVal et As Integer, ByVal sn As Integer, ByVal rt As String, ByVal id_norm As Integer)
        DB.Executive.Exec(Conn, "INSERT OR REPLACE INTO ugs_cs_val (aGUID, id_cs, val, strdisp, unit, unitclass, valformat, io, et, sn, rt, id_norm) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", _
            guid, id_cs, val, strDisp, unit, unitClass, valFormat, io, et, sn, rt, id_norm)
    End Sub
    Public Shared Sub cs_change_desc(ByVal guid As String, ByVal desc As String)
        DB.Executive.Exec(Conn, "UPDATE ugs_cs_val SET descr = ? WHERE aGUID = ?", desc, guid)
    End Sub
    Public Shared Sub cs_Change_PipClass(ByVal guid As String, ByVal pipClass As String)
        DB.Executive.Exec(Conn, "UPDATE ugs_cs_val SET pipclass = ? WHERE aGUID = ?", pipClass, guid)
    End Sub
    Public Shared Sub cs_Remove(ByVal guid As String)
        DB.Executive.Exec(Conn, "DELETE FROM ugs_cs_val WHERE aGUID = ?", guid)
    End Sub
    Public Shared Sub BC_Add(ByVal guid As String, ByVal bltd_sd As Double, ByVal bltd_l As Double, ByVal vle_hd As Double, ByVal cnd_hwf As Double, ByVal cnd_hwc As Double, ByVal bltd_c As Double, ByVal bltd_tx As Double, ByVal bltd_tc As String, ByVal bltd_hh As Double, ByVal cnd_fl_id As Double, ByVal cnd_fl_t As Double, ByVal cnd_fl_od As Double, ByVal cnd_fl_c As Double, ByVal cnd_fl_bt As Double, ByVal cnd_fl_tc As String, ByVal bltd_w As Double, ByVal cnd_fl_f As Double, ByVal id_norm As Integer, ByVal catGuid As String)
        DB.Executive.Exec(Conn, "INSERT OR REPLACE INTO ugs_bc (aGUID, bltd_sd, bltd_l, vle_hd, cnd_hwf, cnd_hwc, bltd_c, bltd_tx, bltd_tc, bltd_hh, cnd_fl_id, cnd_fl_t, cnd_fl_od, cnd_fl_c, cnd_fl_bt, cnd_fl_tc, bltd_w, cnd_fl_f, id_norm, catGUID) " & _
            "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", _
            guid, bltd_sd, bltd_l, vle_hd, cnd_hwf, cnd_hwc, bltd_c, bltd_tx, bltd_tc, bltd_hh, cnd_fl_id, cnd_fl_t, cnd_fl_od, cnd_fl_c, cnd_fl_bt, cnd_fl_tc, bltd_w, cnd_fl_f, id_norm, catGuid)
    End Sub
    Public Shared Sub BC_change_desc(ByVal guid As String, ByVal desc As String)
        DB.Executive.Exec(Conn, "UPDATE ugs_bc SET descr = ? WHERE aGUID = ?", desc, guid)
    End Sub
    Public Shared Sub BC_Remove(ByVal guid As String)
        DB.Executive.Exec(Conn, "DELETE FROM ugs_bc WHERE aGUID = ?", guid)
    End Sub
    Public Shared Sub FW_Add(ByVal guid As String, ByVal id_norm As Integer, ByVal partType As String)
        DB.Executive.Exec(Conn, "INSERT OR REPLACE INTO ugs_fw (aGUID, id_norm, parttype) VALUES (?, ?, ?)", guid, id_norm, partType)
    End Sub
    Public Shared Sub FW_Remove(ByVal guid As String)
        DB.Executive.Exec(Conn, "DELETE FROM ugs_fw WHERE aGUID = ?", guid)
    End Sub
End Class
