' The stream library: named streams inside a CAD file and the binary serializer that reads or
' writes them field by field. The CAD file is an OLE compound file (OpenMcdf); the streams sit in
' its root storage. The order of the Access calls is the layout of a stream:
'   Integer 4 bytes, Byte 1, Boolean 1 (0 or 1), Date 8 (DateTime.ToBinary), Version 4 Integers
'   (major, minor, build, revision; -1 where not set), String an Integer byte count and the bytes in
'   the stream's character set, all little-endian; StartTypeStore..EndTypeStore an Integer byte
'   count and the record; an item of the 4.6 layout its text ended by a zero character.

''' <summary>Opens, closes and deletes the named streams of a file.</summary>
Public Class StreamLib
    Private Shared m_nCharSet As CHAR_SET = CHAR_SET.ANSI
    ''' <summary>The compound file that Open or Delete opened, until Close.</summary>
    Private Shared m_root As OpenMcdf.RootStorage
    Private Shared m_file As String

    ''' <summary>Character set of the strings of the open stream; a new StreamMan starts from it.</summary>
    Public Shared Property nCharSet() As CHAR_SET
        Get
            Return m_nCharSet
        End Get
        Set(ByVal value As CHAR_SET)
            m_nCharSet = value
        End Set
    End Property

    ''' <summary>Opens the named stream of a file; 0 when it exists, 1 when it does not or the file
    ''' is no compound file.</summary>
    Public Shared Function Open(ByVal file As String, ByVal streamName As String) As Integer
        Close()
        Try
            m_root = OpenMcdf.RootStorage.OpenRead(file, OpenMcdf.StorageModeFlags.None)
            m_file = file
            Dim s As OpenMcdf.CfbStream = Nothing
            If m_root.TryOpenStream(streamName, s) Then
                s.Dispose()
                Return 0
            End If
        Catch ex As Exception
        End Try
        Return 1
    End Function

    Public Shared Sub Close()
        If Not m_root Is Nothing Then m_root.Dispose()
        m_root = Nothing
        m_file = Nothing
    End Sub

    ''' <summary>Removes the stream; a missing stream is no error. The file stays open until Close.</summary>
    Public Shared Sub Delete(ByVal file As String, ByVal streamName As String)
        If m_root Is Nothing OrElse m_file <> file OrElse Not m_root.CanWrite Then
            Close()
            m_root = OpenMcdf.RootStorage.Open(file, FileMode.Open, FileAccess.ReadWrite, OpenMcdf.StorageModeFlags.None)
            m_file = file
        End If
        If m_root.ContainsEntry(streamName) Then m_root.Delete(streamName)
    End Sub
End Class

''' <summary>
''' Reads (nFetch) or writes (nStore) the fields of a stream in order: each Access call fetches
''' a value into its argument or stores the argument.
''' </summary>
Public Class StreamMan
    Implements IDisposable

    Public Enum MAN_TYPE
        nFetch = 0
        nStore = 1
    End Enum

    Private ReadOnly m_nType As MAN_TYPE
    Private m_StreamVersion As Version
    Private m_nCharSet As CHAR_SET = StreamLib.nCharSet
    ''' <summary>The bytes of the stream: read whole on fetch, written whole when a writer is disposed.</summary>
    Protected m_data As MemoryStream
    Private ReadOnly m_r As BinaryReader
    Private ReadOnly m_w As BinaryWriter
    ''' <summary>Open records: on store where their byte count goes, on fetch where they end.</summary>
    Private ReadOnly m_records As New Stack(Of Long)

    Protected Sub New(ByVal nType As MAN_TYPE, ByVal data As MemoryStream)
        m_nType = nType
        m_data = data
        m_r = New BinaryReader(data)
        m_w = New BinaryWriter(data)
    End Sub

    Public ReadOnly Property nType() As MAN_TYPE
        Get
            Return m_nType
        End Get
    End Property

    Private ReadOnly Property bStore() As Boolean
        Get
            Return m_nType = MAN_TYPE.nStore
        End Get
    End Property

    ''' <summary>Set by Access(Version), the first field of every stream.</summary>
    Public Property StreamVersion() As Version
        Get
            Return m_StreamVersion
        End Get
        Set(ByVal value As Version)
            m_StreamVersion = value
        End Set
    End Property

    Public Property nCharSet() As CHAR_SET
        Get
            Return m_nCharSet
        End Get
        Set(ByVal value As CHAR_SET)
            m_nCharSet = value
        End Set
    End Property

    ''' <summary>ANSI and CHARSET_1 are Windows-1252, aRus Windows-1251, aUNIC UTF-16.</summary>
    Private ReadOnly Property TextEncoding() As System.Text.Encoding
        Get
            Select Case m_nCharSet
                Case CHAR_SET.aUNIC : Return System.Text.Encoding.Unicode
                Case CHAR_SET.aRus : Return System.Text.Encoding.GetEncoding(1251)
                Case CHAR_SET.ASCII : Return System.Text.Encoding.ASCII
                Case Else : Return System.Text.Encoding.GetEncoding(1252)
            End Select
        End Get
    End Property

    ''' <summary>Bytes of one character: 2 in UTF-16, else 1.</summary>
    Private ReadOnly Property CharSize() As Integer
        Get
            Return If(m_nCharSet = CHAR_SET.aUNIC, 2, 1)
        End Get
    End Property

    Private Function ReadBytes(ByVal count As Integer) As Byte()
        If count < 0 OrElse count > m_data.Length - m_data.Position Then Throw New EndOfStreamException
        Return m_r.ReadBytes(count)
    End Function

    Public Sub Access(ByRef value As String)
        If bStore Then
            Dim b() As Byte = TextEncoding.GetBytes(If(value, ""))
            m_w.Write(b.Length)
            m_w.Write(b)
        Else
            value = TextEncoding.GetString(ReadBytes(m_r.ReadInt32()))
        End If
    End Sub
    ''' <summary>A string of a fixed length, without a byte count; padded with zero characters.</summary>
    Public Sub Access(ByRef value As String, ByVal length As Integer)
        Dim size As Integer = length * CharSize
        If bStore Then
            Dim b(size - 1) As Byte
            Dim t() As Byte = TextEncoding.GetBytes(Left(value, length))
            Array.Copy(t, b, Math.Min(t.Length, size))
            m_w.Write(b)
        Else
            value = TextEncoding.GetString(ReadBytes(size)).TrimEnd(ChrW(0))
        End If
    End Sub
    ''' <summary>With bItem one item of the 4.6 layout: the text ended by a zero character, without a
    ''' byte count (that layout's version text is read at a fixed place, SMAPInfo.IsOld).</summary>
    Public Sub Access(ByRef value As String, ByVal bItem As Boolean)
        If Not bItem Then
            Access(value)
        ElseIf bStore Then
            m_w.Write(TextEncoding.GetBytes(If(value, "") & ChrW(0)))
        Else
            Dim text As New MemoryStream
            Dim c() As Byte = ReadBytes(CharSize)
            Do Until Array.TrueForAll(c, Function(x) x = 0)
                text.Write(c, 0, c.Length)
                c = ReadBytes(CharSize)
            Loop
            value = TextEncoding.GetString(text.ToArray())
        End If
    End Sub
    Public Sub Access(ByRef value As Integer)
        If bStore Then m_w.Write(value) Else value = m_r.ReadInt32()
    End Sub
    Public Sub Access(ByRef value As Byte)
        If bStore Then m_w.Write(value) Else value = m_r.ReadByte()
    End Sub
    Public Sub Access(ByRef value As Boolean)
        If bStore Then m_w.Write(value) Else value = m_r.ReadBoolean()
    End Sub
    Public Sub Access(ByRef value As Date)
        If bStore Then m_w.Write(value.ToBinary()) Else value = Date.FromBinary(m_r.ReadInt64())
    End Sub
    ''' <summary>Also sets StreamVersion.</summary>
    Public Sub Access(ByRef value As Version)
        If bStore Then
            If value Is Nothing Then value = New Version(0, 0)
            m_w.Write(value.Major)
            m_w.Write(value.Minor)
            m_w.Write(value.Build)
            m_w.Write(value.Revision)
        Else
            Dim major As Integer = m_r.ReadInt32(), minor As Integer = m_r.ReadInt32()
            Dim build As Integer = m_r.ReadInt32(), revision As Integer = m_r.ReadInt32()
            If build < 0 Then
                value = New Version(major, minor)
            ElseIf revision < 0 Then
                value = New Version(major, minor, build)
            Else
                value = New Version(major, minor, build, revision)
            End If
        End If
        StreamVersion = value
    End Sub

    ''' <summary>One value of a table column by the column's type; DBNull is stored as the empty
    ''' value of the type. Returns the value fetched or stored.</summary>
    Friend Function AccessValue(ByVal value As Object, ByVal t As Type) As Object
        If bStore AndAlso (value Is Nothing OrElse IsDBNull(value)) Then
            value = If(t Is GetType(String), "", Activator.CreateInstance(t))
        End If
        Select Case Type.GetTypeCode(t)
            Case TypeCode.String
                Dim v As String = value : Access(v) : Return v
            Case TypeCode.Int32
                Dim v As Integer = value : Access(v) : Return v
            Case TypeCode.Byte
                Dim v As Byte = value : Access(v) : Return v
            Case TypeCode.Boolean
                Dim v As Boolean = value : Access(v) : Return v
            Case TypeCode.DateTime
                Dim v As Date = value : Access(v) : Return v
            Case TypeCode.Int16
                If bStore Then m_w.Write(CShort(value)) Else value = m_r.ReadInt16()
            Case TypeCode.Int64
                If bStore Then m_w.Write(CLng(value)) Else value = m_r.ReadInt64()
            Case TypeCode.Double
                If bStore Then m_w.Write(CDbl(value)) Else value = m_r.ReadDouble()
            Case Else
                Throw New NotSupportedException(t.FullName)
        End Select
        Return value
    End Function

    ''' <summary>Passes over count bytes (a writer writes zero bytes); with bItems over that many
    ''' items of the 4.6 layout instead.</summary>
    Public Sub Skip(ByVal count As Integer, Optional ByVal bItems As Boolean = False)
        If bItems Then
            Dim s As String = ""
            For i As Integer = 1 To count
                Access(s, True)
            Next
        ElseIf bStore Then
            m_w.Write(New Byte(count - 1) {})
        Else
            ReadBytes(count)
        End If
    End Sub

    ''' <summary>Back to the start of the stream.</summary>
    Public Sub Reset()
        m_data.Position = 0
        m_records.Clear()
    End Sub

    ''' <summary>Starts a record: an Integer byte count, then the fields up to EndTypeStore.</summary>
    Public Sub StartTypeStore()
        If bStore Then
            m_records.Push(m_data.Position)
            m_w.Write(0)
        Else
            Dim size As Integer = m_r.ReadInt32()
            If size < 0 OrElse size > m_data.Length - m_data.Position Then Throw New EndOfStreamException
            m_records.Push(m_data.Position + size)
        End If
    End Sub

    ''' <summary>Ends the record; on fetch goes to its end, past fields that a newer writer added.</summary>
    Public Sub EndTypeStore()
        Dim p As Long = m_records.Pop()
        If bStore Then
            Dim e As Long = m_data.Position
            m_data.Position = p
            m_w.Write(CInt(e - p - 4))
            m_data.Position = e
        Else
            m_data.Position = p
        End If
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        m_data.Dispose()
    End Sub
End Class

''' <summary>Reads the named stream of a file.</summary>
Public Class StreamReader
    Inherits StreamMan
    ''' <summary>StreamAccessException when the stream cannot be read (missing, or no compound file).</summary>
    Public Sub New(ByVal file As String, ByVal streamName As String)
        MyBase.New(MAN_TYPE.nFetch, Load(file, streamName))
    End Sub

    Private Shared Function Load(ByVal file As String, ByVal streamName As String) As MemoryStream
        Dim data As New MemoryStream
        Try
            Using root As OpenMcdf.RootStorage = OpenMcdf.RootStorage.OpenRead(file, OpenMcdf.StorageModeFlags.None)
                Using s As OpenMcdf.CfbStream = root.OpenStream(streamName)
                    s.CopyTo(data)
                End Using
            End Using
        Catch ex As Exception
            Throw New StreamAccessException(file & ": " & streamName & ": " & ex.Message)
        End Try
        data.Position = 0
        Return data
    End Function
End Class

''' <summary>Writes the named stream of a file.</summary>
Public Class StreamWriter
    Inherits StreamMan
    Private m_file As String
    Private ReadOnly m_streamName As String

    ''' <summary>The file must be a compound file that can be written; Dispose writes the stream,
    ''' replacing one of the same name.</summary>
    Public Sub New(ByVal file As String, ByVal streamName As String)
        MyBase.New(MAN_TYPE.nStore, New MemoryStream)
        OpenMcdf.RootStorage.Open(file, FileMode.Open, FileAccess.ReadWrite, OpenMcdf.StorageModeFlags.None).Dispose()
        m_file = file
        m_streamName = streamName
    End Sub

    Public Overrides Sub Dispose()
        If Not m_file Is Nothing Then
            Dim file As String = m_file
            m_file = Nothing
            Using root As OpenMcdf.RootStorage = OpenMcdf.RootStorage.Open(file, FileMode.Open, FileAccess.ReadWrite, OpenMcdf.StorageModeFlags.None)
                If root.ContainsEntry(m_streamName) Then root.Delete(m_streamName)
                Using s As OpenMcdf.CfbStream = root.CreateStream(m_streamName)
                    m_data.WriteTo(s)
                End Using
            End Using
        End If
        MyBase.Dispose()
    End Sub
End Class

''' <summary>Reads or writes the tables of a data set through a StreamMan, in one layout version.</summary>
Public Interface I_Serialization
    Sub SerializeDataSet(ByVal ds As DataSet, ByVal sm As StreamMan, ByVal ParamArray tableNames() As String)
End Interface

''' <summary>
''' The table layout of the streams of version 5.0: the tables of a data set stand one after another
''' in the order of the set. A table is a record (StartTypeStore): an Integer row count, then the
''' values of each row in the order of the table's columns (String, Integer, Byte, Boolean, Date as
''' in StreamMan; Short 2 bytes, Long 8, Double 8).
''' </summary>
Public Class Serialization50
    Implements I_Serialization

    Protected Shared Function IsNamed(ByVal tableName As String, ByVal tableNames() As String) As Boolean
        Return tableNames Is Nothing OrElse tableNames.Length = 0 OrElse Array.IndexOf(tableNames, tableName) >= 0
    End Function

    ''' <summary>Fetch fills the named tables (all when none are named), store writes them; a table
    ''' not named keeps its place: passed over on fetch, written empty on store.</summary>
    Public Overridable Sub SerializeDataSet(ByVal ds As DataSet, ByVal sm As StreamMan, ByVal ParamArray tableNames() As String) Implements I_Serialization.SerializeDataSet
        For Each dt As DataTable In ds.Tables
            If IsNamed(dt.TableName, tableNames) Then
                SerializeDataTable(dt, sm)
            Else
                SkipDataTable(dt, sm)
            End If
        Next
    End Sub

    ''' <summary>Fetch adds the rows to dt (a row with a key already there replaces it); store writes
    ''' the rows that are not deleted.</summary>
    Public Sub SerializeDataTable(ByVal dt As DataTable, ByVal sm As StreamMan)
        sm.StartTypeStore()
        If sm.nType = StreamMan.MAN_TYPE.nStore Then
            Dim rows() As DataRow = dt.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted).ToArray()
            Dim n As Integer = rows.Length
            sm.Access(n)
            For Each r As DataRow In rows
                For Each c As DataColumn In dt.Columns
                    sm.AccessValue(r(c), c.DataType)
                Next
            Next
        Else
            Dim n As Integer
            sm.Access(n)
            dt.BeginLoadData()
            For i As Integer = 1 To n
                Dim values(dt.Columns.Count - 1) As Object
                For j As Integer = 0 To values.Length - 1
                    values(j) = sm.AccessValue(Nothing, dt.Columns(j).DataType)
                Next
                dt.LoadDataRow(values, True)
            Next
            dt.EndLoadData()
        End If
        sm.EndTypeStore()
    End Sub

    ''' <summary>The place of a table of dt's layout: passed over on fetch, empty on store.</summary>
    Public Sub SkipDataTable(ByVal dt As DataTable, ByVal sm As StreamMan)
        SkipDataTable(sm)
    End Sub

    ''' <summary>The place of a table: passed over on fetch, empty on store.</summary>
    Public Sub SkipDataTable(ByVal sm As StreamMan)
        sm.StartTypeStore()
        If sm.nType = StreamMan.MAN_TYPE.nStore Then sm.Access(0)
        sm.EndTypeStore()
    End Sub
End Class

''' <summary>The table layout of the streams of version 5.5.</summary>
Public Class Serialization55
    Inherits Serialization50
End Class

''' <summary>
''' The table layout of the streams of version 6.0 and later: an Integer table count, then per table
''' its name (String) and the table as in 5.0. Store writes the named tables only (all when none are
''' named); fetch reads those of them that ds holds and passes over the others.
''' </summary>
Public Class Serialization60
    Inherits Serialization55

    Public Overrides Sub SerializeDataSet(ByVal ds As DataSet, ByVal sm As StreamMan, ByVal ParamArray tableNames() As String)
        If sm.nType = StreamMan.MAN_TYPE.nStore Then
            Dim tables() As DataTable = ds.Tables.Cast(Of DataTable)().Where(Function(t) IsNamed(t.TableName, tableNames)).ToArray()
            Dim n As Integer = tables.Length
            sm.Access(n)
            For Each dt As DataTable In tables
                Dim name As String = dt.TableName
                sm.Access(name)
                SerializeDataTable(dt, sm)
            Next
        Else
            Dim n As Integer
            sm.Access(n)
            For i As Integer = 1 To n
                Dim name As String = ""
                sm.Access(name)
                If ds.Tables.Contains(name) AndAlso IsNamed(name, tableNames) Then
                    SerializeDataTable(ds.Tables(name), sm)
                Else
                    SkipDataTable(sm)
                End If
            Next
        End If
    End Sub
End Class
