' Keeps priority names per id and language in a shared dataset read from the administrative
' database, and serves them through lookup properties and a table report. Each member loads the
' cache on first use. Reload disposes the cache and loads it again. The loader also subscribes
' itself to NewDBInfo, so a change of database information reloads the cache. Lookups without a
' language use the current language of the shared LRS instance.
Imports SMAP6.Base

Public Class PriorityDisp
    ''' <summary>
    ''' Shared cache for every caller; Nothing until the first load.
    ''' </summary>
    Private Shared prs As dsPrior
    Public Shared Sub Reload()
        If prs Is Nothing Then
            init()
        Else
            prs.Dispose()
            prs = Nothing
            init()
        End If
    End Sub
    Private Shared Sub init()
        prs = DB.Administrative.ReadPriority
        ' Removing before adding leaves exactly one subscription however often init runs;
        ' otherwise each reload would add another handler and repeat the load per event.
        RemoveHandler DB.Administrative.NewDBInfo, AddressOf init
        AddHandler DB.Administrative.NewDBInfo, AddressOf init
    End Sub
    Public Shared Property PriorityStr(ByVal id As Integer) As String
        Get
            If prs Is Nothing Then init()
            ' An unknown id/language pair makes FindByidid_lang return Nothing, so reading
            ' priority throws and the getter yields "".
            Try
                Return prs.Priority.FindByidid_lang(id, AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language).priority
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If prs Is Nothing Then init()
            ' No Try here, so setting an unknown pair raises an exception, and the value changes
            ' only the cached dataset.
            prs.Priority.FindByidid_lang(id, AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language).priority = Value
        End Set
    End Property
    Public Shared Property PriorityStr(ByVal id As Integer, ByVal id_lang As AlleVia.Common.Language) As String
        Get
            If prs Is Nothing Then init()
            Try
                Return prs.Priority.FindByidid_lang(id, id_lang).priority
            Catch ex As Exception
                Return ""
            End Try

        End Get
        Set(ByVal Value As String)
            If prs Is Nothing Then init()
            prs.Priority.FindByidid_lang(id, id_lang).priority = Value
        End Set
    End Property
    Public Shared Function Report(ByVal multilang As Boolean) As TableReport
        If prs Is Nothing Then init()
        Dim tr As New TableReport
        Dim c As DataColumn
        Dim rw As DataRow
        c = New DataColumn("id", GetType(Integer))
        c.Caption = "No. "
        c.DataType = GetType(Integer)
        tr.Data.Columns.Add(c)
        c = New DataColumn("HZ")
        c.Caption = "No. "
        c.DataType = GetType(Boolean)
        tr.Data.Columns.Add(c)
        Dim langs As New Collection
        ' Language ids are keyed by their string, so each one is stored once.
        For Each lr As dsPrior.PriorityRow In prs.Priority
            If Not langs.Contains(lr.id_lang.ToString) Then langs.Add(lr.id_lang, lr.id_lang.ToString)
        Next
        If multilang Then
            For Each id_l As Integer In langs
                Dim id_lang As AlleVia.Common.Language = CType(id_l, AlleVia.Common.Language)
                ' Naming the column by the numeric language id lets later rows address it as
                ' lr.id_lang.ToString.
                c = New DataColumn(CInt(id_lang).ToString, GetType(String))
                c.Caption = AlleVia.Common.LRS.LangToSymbol(id_lang)
                c.DataType = GetType(String)
                tr.Data.Columns.Add(c)
            Next
        Else
            c = New DataColumn(CInt(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language).ToString, GetType(String))
            c.Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Item("strPriority", "#<strPriority>")
            c.DataType = GetType(String)
            tr.Data.Columns.Add(c)
        End If
        ' Makes id the primary key so Rows.Find can locate an existing report row.
        tr.Data.Constraints.Add("prim", tr.Data.Columns.Item("id"), True)
        For Each lr As dsPrior.PriorityRow In prs.Priority
            ' Example in multilang mode: rows (id 1, lang 0) and (id 1, lang 1) first create
            ' report row 1 with column "0", then fill column "1" on that same row. In
            ' single-language mode, rows in other languages are skipped.
            rw = tr.Data.Rows.Find(lr.id)
            If rw Is Nothing Then
                If multilang Then
                    rw = tr.Data.NewRow
                    rw.Item("id") = lr.id
                    rw.Item(lr.id_lang.ToString) = lr.priority
                    tr.Data.Rows.Add(rw)
                Else
                    If lr.id_lang = CInt(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language) Then
                        rw = tr.Data.NewRow
                        rw.Item("id") = lr.id
                        rw.Item(CInt(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language).ToString) = lr.priority
                        tr.Data.Rows.Add(rw)
                    End If
                End If
            Else
                If multilang Then
                    rw.Item(lr.id_lang.ToString) = lr.priority
                End If
            End If
        Next
        Return tr
    End Function
End Class
