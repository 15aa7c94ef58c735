Imports System.Data
Imports System.IO

<TestFixture>
Public Class StreamTests
    ''' <summary>
    ''' Each test gets a fresh compound file. SetUp creates it and TearDown deletes it.
    ''' </summary>
    Private file As String

    <SetUp>
    Public Sub NewCompoundFile()
        file = Path.Combine(Path.GetTempPath, "streams_" & Guid.NewGuid.ToString("N") & ".cfb")
        ' The file is disposed at once so the stream classes can open it themselves.
        OpenMcdf.RootStorage.Create(file, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.None).Dispose()
    End Sub

    <TearDown>
    Public Sub RemoveFile()
        ' nCharSet is shared state, and FieldsSkipsAndRecords changes it, so it is put back to
        ' ANSI here.
        StreamLib.nCharSet = CHAR_SET.ANSI
        IO.File.Delete(file)
    End Sub

    <Test>
    Public Sub FieldsSkipsAndRecords()
        ' The code page is set before both writing and reading, so both sides agree on one byte
        ' per Cyrillic character.
        StreamLib.nCharSet = CHAR_SET.aRus
        Dim n As Integer = 7, old As String = "BETA8.1", item As String = "x", v As New Version(6, 0)
        Dim s As String = "Жук", zero As Integer, b As Boolean = True
        Dim w As StreamMan = New SMAP6.Base.StreamWriter(file, "S")
        ' A 4.6 beginning (4 bytes, then items), then fields of the current layouts.
        w.Access(n) : w.Access(old, True) : w.Access(item, True)
        w.Access(v) : w.Access(s)
        ' A newer writer put two fields in the record.
        w.StartTypeStore() : w.Access(n) : w.Access(zero) : w.EndTypeStore()
        w.Access(b)
        w.Dispose()
        ' Open gives 0 while stream S exists; once S is deleted it gives 1, as checked at the end.
        Assert.That(StreamLib.Open(file, "S"), [Is].EqualTo(0))
        StreamLib.Close()
        Using root = OpenMcdf.RootStorage.OpenRead(file, OpenMcdf.StorageModeFlags.None)
            ' 4, items 8 + 2, version 16, counted Windows-1251 text 4 + 3, record 4 + 8, Boolean 1
            Assert.That(root.OpenStream("S").Length, [Is].EqualTo(50))
        End Using

        Dim r As StreamMan = New SMAP6.Base.StreamReader(file, "S")
        ' Clearing the variables proves that the asserted values come from the stream.
        old = Nothing : item = Nothing : v = Nothing : s = Nothing : b = False
        ' The 4-byte beginning is passed over and old is read as exactly 7 characters, which is
        ' the length of "BETA8.1".
        r.Skip(4) : r.Access(old, 7)
        Assert.That(old, [Is].EqualTo("BETA8.1"))
        ' Reset goes back to the start, so the same bytes are read a second time with the item
        ' layout.
        r.Reset()
        ' Skip(1, True) passes over one counted item (old) and lands on item.
        r.Skip(4) : r.Skip(1, True) : r.Access(item, True)
        ' Reading the version field is what sets r.StreamVersion to 6.0, as asserted below.
        r.Access(v) : r.Access(s)
        ' The reader takes only n from the record. EndTypeStore passes over the extra field the
        ' newer writer added, so b is read from the right place.
        r.StartTypeStore() : r.Access(n) : r.EndTypeStore()
        r.Access(b)
        Assert.That(New Object() {item, r.StreamVersion, s, b}, [Is].EqualTo(New Object() {"x", New Version(6, 0), "Жук", True}))
        ' All 50 bytes have been consumed, so one more Integer throws EndOfStreamException.
        Assert.Throws(Of EndOfStreamException)(Sub() r.Access(n))
        r.Dispose()

        ' Stream T does not exist in the file, so the reader refuses it.
        Assert.Throws(Of StreamAccessException)(Sub() r = New SMAP6.Base.StreamReader(file, "T"))
        StreamLib.Delete(file, "S")
        ' Deleting a stream that does not exist is expected not to throw.
        StreamLib.Delete(file, "T")
        StreamLib.Close()
        Assert.That(StreamLib.Open(file, "S"), [Is].EqualTo(1))
        StreamLib.Close()
    End Sub

    <Test>
    Public Sub TablesNotAskedForArePassedOver()
        Dim ds As New DataSet
        Dim a = ds.Tables.Add("A")
        a.Columns.Add("id", GetType(Integer)) : a.Columns.Add("x", GetType(Double)) : a.Columns.Add("k", GetType(Short))
        a.Columns.Add("l", GetType(Long)) : a.Columns.Add("on", GetType(Boolean)) : a.Columns.Add("name", GetType(String))
        a.Rows.Add(1, 0.5, 2S, 3L, True, "eins")
        Dim b = ds.Tables.Add("B")
        b.Columns.Add("name", GetType(String)) : b.Columns.Add("at", GetType(Date))
        ' The DBNull name comes back as "" in both layouts, as asserted below.
        b.Rows.Add(DBNull.Value, #5/6/2007#)
        Dim tail As Integer = 42
        Dim w As StreamMan = New SMAP6.Base.StreamWriter(file, "T")
        Call New Serialization60().SerializeDataSet(ds, w)
        ' The 5.0 layout keeps the place of A, empty.
        Call New Serialization50().SerializeDataSet(ds, w, "B")
        ' tail follows both data sets. Reading 42 back proves that each reader used exactly its
        ' own bytes, including the tables it passed over.
        w.Access(tail)
        w.Dispose()

        Dim r As StreamMan = New SMAP6.Base.StreamReader(file, "T")
        Dim back60 = ds.Clone(), back50 = ds.Clone()
        ' Only B is asked for from the 6.0 data, so A is passed over and back60 keeps A empty.
        Call New Serialization60().SerializeDataSet(back60, r, "B")
        ' All tables are read from the 5.0 data, but A was written empty there, so back50's A
        ' stays empty too.
        Call New Serialization50().SerializeDataSet(back50, r)
        tail = 0
        r.Access(tail)
        r.Dispose()
        Assert.That(tail, [Is].EqualTo(42))
        Assert.That(back60.Tables("A").Rows.Count + back50.Tables("A").Rows.Count, [Is].EqualTo(0))
        For Each back In {back60, back50}
            Assert.That(back.Tables("B").Rows(0).ItemArray, [Is].EqualTo(New Object() {"", #5/6/2007#}))
        Next
        Dim full = ds.Clone()
        r = New SMAP6.Base.StreamReader(file, "T")
        ' Reading without a table name brings every column of A back, including its Short, Long
        ' and Boolean values.
        Call New Serialization60().SerializeDataSet(full, r)
        r.Dispose()
        Assert.That(full.Tables("A").Rows(0).ItemArray, [Is].EqualTo(a.Rows(0).ItemArray))
    End Sub
End Class
