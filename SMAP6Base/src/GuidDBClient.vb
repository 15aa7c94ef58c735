' The client of the GUID data base, where categories, characteristics and custom properties
' get their GUIDs: a SQLite file of the schema of DBSchema.sql (tables guid_*).

Public Class GuidDBClient
    Implements IDisposable

    Public lm As LogMan

    Protected m_Type As GUID_DB
    ''' <summary>The data base file; it is opened (created when missing) on first use.</summary>
    Protected m_File As String
    Private m_Conn As SqliteConnection

    Protected ReadOnly Property Conn() As SqliteConnection
        Get
            If m_Conn Is Nothing Then m_Conn = DB.Executive.Open(m_File, True)
            Return m_Conn
        End Get
    End Property

    Public ReadOnly Property Type() As GUID_DB
        Get
            Return m_Type
        End Get
    End Property

    ''' <summary>True for the id of a property of the standard set.</summary>
    Public Shared Function IsStdID(ByVal id_prop As Integer) As Boolean
        Return id_prop >= 1 And id_prop <= DB.Executive.StdLastID
    End Function

    ''' <summary>The GUID of the category of a path in a language; KeyNotFoundException when the path is unknown.</summary>
    Public Function GetCatGUID(ByVal catPath As String, ByVal lang As Language) As String
        Dim g As Object = DB.Executive.Scalar(Conn, "SELECT guidCat FROM guid_catnames WHERE catPath = ? AND id_lang = ?", catPath, lang)
        If g Is Nothing Then Throw New KeyNotFoundException(catPath)
        Return CStr(g)
    End Function
    Public Function HasCatGUID(ByVal guidCat As String) As Boolean
        Return CInt(DB.Executive.Scalar(Conn, "SELECT count(*) FROM guid_cats WHERE guidCat = ?", guidCat)) > 0
    End Function
    ''' <summary>The id of a category version, -1 when it is unknown.</summary>
    Public Function GetCatID(ByVal guidCat As String, ByVal version As Integer) As Integer
        Return DB.Executive.ID(DB.Executive.Scalar(Conn, "SELECT id_cat FROM guid_cats WHERE guidCat = ? AND version = ?", guidCat, version))
    End Function
    ''' <summary>The GUIDs of the characteristics of a category version.</summary>
    Public Function GetCatProps(ByVal id_cat As Integer) As String()
        Return DB.Executive.Table(Conn, "SELECT guidProp FROM guid_catprops WHERE id_cat = ?", id_cat).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray
    End Function
    ''' <summary>Keeps the GUID of a category path in a language, and the category version with its characteristics when it is new.</summary>
    Public Sub SetCategory(ByVal guidChars() As String, ByVal catPath As String, ByVal lang As Language, ByVal guidCat As String, ByVal version As Integer)
        DB.Executive.Exec(Conn, "INSERT OR REPLACE INTO guid_catnames (catPath, id_lang, guidCat) VALUES (?, ?, ?)", catPath, lang, guidCat)
        If GetCatID(guidCat, version) >= 0 Then Exit Sub
        DB.Executive.Exec(Conn, "INSERT INTO guid_cats (guidCat, version) VALUES (?, ?)", guidCat, version)
        Dim id As Integer = GetCatID(guidCat, version)
        For Each g As String In guidChars
            DB.Executive.Exec(Conn, "INSERT INTO guid_catprops (id_cat, guidProp) VALUES (?, ?)", id, g)
        Next
    End Sub
    ''' <summary>The GUID of a characteristic name in a language, class and unit class; KeyNotFoundException when unknown.</summary>
    Public Function GetPropGUID(ByVal name As String, ByVal pc As PROP_CLASS, ByVal lang As Language, ByVal uc As UNIT_CLASS) As String
        Dim g As Object = DB.Executive.Scalar(Conn, "SELECT guidProp FROM guid_propnames WHERE name = ? AND id_lang = ? AND propclass = ? AND unitclass = ?", name, lang, pc, uc)
        If g Is Nothing Then Throw New KeyNotFoundException(name)
        Return CStr(g)
    End Function
    ''' <summary>The id of a characteristic GUID, -1 when it is unknown.</summary>
    Public Function GetPropID(ByVal guidProp As String) As Integer
        Return DB.Executive.ID(DB.Executive.Scalar(Conn, "SELECT id_prop FROM guid_props WHERE guidProp = ?", guidProp))
    End Function
    ''' <summary>Keeps a characteristic GUID (a new one gets an id after the standard set) under a name.</summary>
    Public Sub SetProperty(ByVal name As String, ByVal lang As Language, ByVal guidProp As String, ByVal uc As UNIT_CLASS, ByVal pc As PROP_CLASS)
        If GetPropID(guidProp) < 0 Then
            DB.Executive.Exec(Conn, "INSERT INTO guid_props (id_prop, guidProp) SELECT MAX(IFNULL(MAX(id_prop), 0), ?) + 1, ? FROM guid_props", DB.Executive.StdLastID, guidProp)
        End If
        DB.Executive.Exec(Conn, "INSERT OR REPLACE INTO guid_propnames (name, id_lang, propclass, unitclass, guidProp) VALUES (?, ?, ?, ?, ?)", name, lang, pc, uc, guidProp)
    End Sub
    ''' <summary>The GUID of a custom property name; KeyNotFoundException when unknown.</summary>
    Public Function GetCustomGUID(ByVal name As String) As String
        Dim g As Object = DB.Executive.Scalar(Conn, "SELECT guid FROM guid_custom WHERE name = ?", name)
        If g Is Nothing Then Throw New KeyNotFoundException(name)
        Return CStr(g)
    End Function
    Public Sub SetCustom(ByVal name As String, ByVal guid As String)
        DB.Executive.Exec(Conn, "INSERT OR REPLACE INTO guid_custom (name, guid) VALUES (?, ?)", name, guid)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If m_Conn IsNot Nothing Then m_Conn.Dispose()
        m_Conn = Nothing
    End Sub
End Class

''' <summary>The GUID data base in a file.</summary>
Public Class AccessGUIDDBClient
    Inherits GuidDBClient
    Public Sub New(ByVal dbFile As String)
        m_Type = GUID_DB.SQLITE
        m_File = dbFile
    End Sub
End Class

''' <summary>The GUID data base on a server: this program has no client for one, so it refuses.</summary>
Public Class MSSQLGuidDBClient
    Inherits GuidDBClient
    Public Sub New(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal pwd As String)
        m_Type = GUID_DB.MSSQL
        Throw New DB.DBCannotConnectException("MSSQL " & dbName & "@" & server)
    End Sub
End Class
