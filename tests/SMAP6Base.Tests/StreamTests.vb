Imports System.Data
Imports System.IO

<TestFixture>
Public Class StreamTests
    Private file As String

    <SetUp>
    Public Sub NewCompoundFile()
        file = Path.Combine(Path.GetTempPath, "streams_" & Guid.NewGuid.ToString("N") & ".cfb")
        OpenMcdf.RootStorage.Create(file, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.None).Dispose()
    End Sub

    <TearDown>
    Public Sub RemoveFile()
        StreamLib.nCharSet = CHAR_SET.ANSI
        IO.File.Delete(file)
    End Sub

    <Test>
    Public Sub FieldsSkipsAndRecords()
        StreamLib.nCharSet = CHAR_SET.aRus
        Dim v As New Version(6, 0), n As Integer = 7, s As String = "Жук", fixedText As String = "BETA"
        Dim item As String = "x", b As Boolean = True, zero As Integer
        Dim w As StreamMan = New SMAP6.Base.StreamWriter(file, "S")
        w.Access(v) : w.Access(n) : w.Skip(3) : w.Access(s) : w.Access(fixedText, 6)
        w.Access(item, True) : w.Access(item, True)
        ' A newer writer put two fields in the record.
        w.StartTypeStore() : w.Access(n) : w.Access(zero) : w.EndTypeStore()
        w.Access(b)
        w.Dispose()
        Assert.That(StreamLib.Open(file, "S"), [Is].EqualTo(0))
        StreamLib.Close()
        Using root = OpenMcdf.RootStorage.OpenRead(file, OpenMcdf.StorageModeFlags.None)
            ' version 16, Integer 4, skip 3, counted Windows-1251 text 4+3, fixed text 6, two wide items 2x(4+2), record 4+8, Boolean 1
            Assert.That(root.OpenStream("S").Length, [Is].EqualTo(61))
        End Using

        Dim r As StreamMan = New SMAP6.Base.StreamReader(file, "S")
        v = Nothing : n = 0 : s = Nothing : fixedText = Nothing : item = Nothing : b = False
        r.Access(v) : r.Access(n) : r.Skip(3) : r.Access(s) : r.Access(fixedText, 6)
        Assert.That(r.StreamVersion, [Is].EqualTo(New Version(6, 0)))
        Assert.That(New Object() {n, s, fixedText}, [Is].EqualTo(New Object() {7, "Жук", "BETA"}))
        r.Skip(1, True) : r.Access(item, True)
        r.StartTypeStore() : r.Access(n) : r.EndTypeStore()
        r.Access(b)
        Assert.That(item, [Is].EqualTo("x"))
        Assert.That(b, [Is].True)
        Assert.Throws(Of EndOfStreamException)(Sub() r.Access(n))
        r.Reset()
        r.Access(v)
        Assert.That(v, [Is].EqualTo(New Version(6, 0)))
        r.Dispose()

        Assert.Throws(Of StreamAccessException)(Sub() r = New SMAP6.Base.StreamReader(file, "T"))
        StreamLib.Delete(file, "S")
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
        b.Rows.Add(DBNull.Value, #5/6/2007#)
        Dim tail As Integer = 42
        Dim w As StreamMan = New SMAP6.Base.StreamWriter(file, "T")
        Call New Serialization60().SerializeDataSet(ds, w)
        ' The 5.0 layout keeps the place of A, empty.
        Call New Serialization50().SerializeDataSet(ds, w, "B")
        w.Access(tail)
        w.Dispose()

        Dim r As StreamMan = New SMAP6.Base.StreamReader(file, "T")
        Dim back60 = ds.Clone(), back50 = ds.Clone()
        Call New Serialization60().SerializeDataSet(back60, r, "B")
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
        Call New Serialization60().SerializeDataSet(full, r)
        r.Dispose()
        Assert.That(full.Tables("A").Rows(0).ItemArray, [Is].EqualTo(a.Rows(0).ItemArray))
    End Sub
End Class
