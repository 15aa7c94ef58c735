Imports System.Data
Imports System.IO

<TestFixture>
Public Class DataBaseTests
    ''' <summary>
    ''' All data base files of this fixture go into one folder under the temp path. The GUID in the
    ''' name gives each run its own folder.
    ''' </summary>
    Private Shared ReadOnly dir As String = Path.Combine(Path.GetTempPath, "smap6db_" & Guid.NewGuid.ToString("N"))

    ''' <summary>A new data base file in use (without standard properties); returns its path.</summary>
    Private Shared Function NewDB() As String
        Directory.CreateDirectory(dir)
        Dim name As String = Guid.NewGuid.ToString("N") & ".db"
        DBCreator.ConnectDB(dir, name, "", "", Nothing, Settings.eTargetPlatform.Standard, False)
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>
    ''' RunSQLQuery reports success as its result and fills t by reference. The assertion carries
    ''' the SQL as its message, so a failing query stops the test here and callers only ever get a
    ''' table from a query that worked.
    ''' </summary>
    Private Shared Function Query(ByVal sql As String) As DataTable
        Dim t As DataTable = Nothing
        Assert.That(DB.Administrative.RunSQLQuery(sql, t), [Is].True, sql)
        Return t
    End Function

    <Test>
    Public Sub NewDatabaseHoldsTheSmapTablesAndRunsQueriesAsGiven()
        Dim created As Integer
        ' The handler counts NewDatabase events. NewDB raises one, and reconnecting to the file
        ' that now exists must not raise a second, so the expected count is 1.
        Dim h As DB.Administrative.NewDatabaseEventHandler = Sub() created += 1
        AddHandler DB.Administrative.NewDatabase, h
        Dim file As String = NewDB()
        DBCreator.ConnectDB(dir, Path.GetFileName(file), "", "", Nothing, Settings.eTargetPlatform.Standard, False)
        ' The handler is removed before any assertion runs, so a failure cannot leave it attached
        ' to the shared event.
        RemoveHandler DB.Administrative.NewDatabase, h
        Assert.That(created, [Is].EqualTo(1))
        Dim tables As New List(Of String)
        ' sqlite_master lists every table of the SQLite file. The superset check lets extra tables
        ' pass.
        For Each r As DataRow In Query("select name from sqlite_master where type = 'table'").Rows
            tables.Add(CStr(r(0)))
        Next
        Assert.That(tables, [Is].SupersetOf(New String() {"alanguage", "catdefault", "categories", "cats_prop", "documents", "int_vals", "links",
            "lngcat", "lngdoc", "lngprop", "paths", "priority", "prop_vals", "properties", "ugs_cs_val", "guid_props"}))
        ' A new data base already holds more than one language row.
        Assert.That(CInt(Query("select count(*) from alanguage").Rows(0)(0)), [Is].GreaterThan(1))
        Dim t As DataTable = Nothing
        ' A failing query returns False and leaves t as Nothing instead of throwing.
        Assert.That(DB.Administrative.RunSQLQuery("select * from nosuchtable", t), [Is].False)
        Assert.That(t, [Is].Null)
    End Sub

    <Test>
    Public Sub UgsRecordsAreAddedChangedAndRemoved()
        ' HasUGSdb answers from Settings.UGSAppDBName, so pointing it at a new file turns the UGS
        ' data base on. The Finally block sets it back to "" for later tests.
        Settings.UGSAppDBName = NewDB()
        Try
            Assert.That(DB.Administrative.DBInfo.HasUGSdb, [Is].True)
            Dim g As String = Guid.NewGuid.ToString("N")
            ' cs_Add gives back the existing id when the name repeats and a new id for another
            ' name, so a name maps to one id.
            Dim dn50 As Integer = UGS.cs_Add("DN50")
            Assert.That(UGS.cs_Add("DN50"), [Is].EqualTo(dn50))
            Assert.That(UGS.cs_Add("DN80"), [Is].Not.EqualTo(dn50))
            ' The value row is stored under GUID g with dn50's id. The query below reaches "DN50"
            ' through id_cs.
            UGS.cs_Add_Val(g, dn50, 0.05, "50 mm", 2, 7, 1, 1, 2, 3, "RT1", 4)
            UGS.cs_change_desc(g, "Flange")
            UGS.cs_Change_PipClass(g, "PN16")
            UGS.BC_Add(g, 12, 40, 8, 2, 3, 1, 1.75, "8.8", 7.5, 13, 2.5, 24, 0.5, 10, "8", 18, 1, 5, g)
            UGS.BC_change_desc(g, "Bolt")
            UGS.FW_Add(g, 6, "HEA")
            ' One row comes back only if the value, bolt and other record were all stored under g.
            ' The changed description and pipe class show the change calls hit those same rows.
            Dim r As DataRow = Query("select v.descr, v.pipclass, v.rt, c.name, b.descr, b.bltd_tc, f.parttype from ugs_cs_val v join ugs_cs c on c.id_cs = v.id_cs " &
                "join ugs_bc b on b.aGUID = v.aGUID join ugs_fw f on f.aGUID = v.aGUID where v.aGUID = '" & g & "'").Rows(0)
            Assert.That(r.ItemArray, [Is].EqualTo(New Object() {"Flange", "PN16", "RT1", "DN50", "Bolt", "8.8", "HEA"}))
            UGS.cs_Remove(g)
            UGS.BC_Remove(g)
            UGS.FW_Remove(g)
            ' The data base is new, so after the three removals the summed counts must be 0.
            Assert.That(CInt(Query("select (select count(*) from ugs_cs_val) + (select count(*) from ugs_bc) + (select count(*) from ugs_fw)").Rows(0)(0)), [Is].EqualTo(0))
        Finally
            Settings.UGSAppDBName = ""
        End Try
    End Sub

    <Test>
    Public Sub FilesThatAreNoSmapDatabaseAreRefused()
        Directory.CreateDirectory(dir)
        ' text.db holds 200 text bytes and no SQLite header, and missing.db is never created. Both
        ' must fail with DBCannotConnectException, and the file name serves as the assertion
        ' message.
        File.WriteAllText(Path.Combine(dir, "text.db"), New String("x"c, 200))
        File.WriteAllBytes(Path.Combine(dir, "empty.db"), New Byte() {})
        For Each name As String In New String() {"text.db", "missing.db"}
            ' SetNewDBInfo only stores the target. UseNewDBInfo is the call that connects and
            ' throws.
            DB.Administrative.DBInfo.SetNewDBInfo(dir, name, DB.Executive.DBType.SQLITE, "", "")
            Assert.Throws(Of DB.DBCannotConnectException)(Sub() DB.Administrative.UseNewDBInfo(), name)
        Next
        DB.Administrative.DBInfo.SetNewDBInfo(dir, "empty.db", DB.Executive.DBType.SQLITE, "", "")
        ' An empty file is refused with the wrong-version exception, not the connect one.
        Assert.Throws(Of DB.DBWrongVersionException)(Sub() DB.Administrative.UseNewDBInfo())
        ' The server cannot be reached. Construction and Dispose both run inside the lambda, so
        ' the exception may come from either.
        Assert.Throws(Of DB.DBCannotConnectException)(Sub() Call New MSSQLGuidDBClient("server", "guids", "sa", "").Dispose())
    End Sub
End Class
