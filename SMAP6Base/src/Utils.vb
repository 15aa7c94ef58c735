''' <summary>Helpers shared by the SMAP6 parts.</summary>
Public Module Utils

    ''' <summary>Property ids: the eight standard file properties are 1 to 8, the CAD ones follow.</summary>
    Public Function __CADstart() As Integer
        Return 8
    End Function

    ''' <summary>The virtual properties follow the four CAD properties.</summary>
    Public Function __VIRTstart() As Integer
        Return __CADstart() + 4
    End Function

    ''' <summary>The CAD property of a property id in the CAD range.</summary>
    Public Function GetCADID(ByVal id_prop As Integer) As CAD_ID
        Return CType(id_prop - __CADstart(), CAD_ID)
    End Function

    ''' <summary>The property id of the file name.</summary>
    Public Function GetFilenameID() As Integer
        Return FILE_ID.FILENAME
    End Function

    ''' <summary>Frame profiles have the part types of code 14.</summary>
    Public Function Is_ProfilParttype(ByVal partType As String) As Boolean
        Return partType IsNot Nothing AndAlso (partType = "14" OrElse partType.StartsWith("14."))
    End Function

    ''' <summary>
    ''' The text of a multi-language key in one language: its translation, or the key itself
    ''' when the language has none.
    ''' </summary>
    Public Function GetMulStr(ByVal key As String, ByVal lang As Language) As String
        Return Singleton(Of LRS).Instance(key, key, lang)
    End Function

    ''' <summary>True when the language has a translation of the key.</summary>
    Public Function HasMulstr(ByVal key As String, ByVal lang As Language) As Boolean
        Const NONE As String = ChrW(0)
        Return Singleton(Of LRS).Instance(key, NONE, lang) <> NONE
    End Function

    ''' <summary>The name of a language in the current language.</summary>
    Public Function LangToString(ByVal lang As Language) As String
        Return Singleton(Of LRS).Instance("lng" & lang.ToString, lang.ToString)
    End Function

    ''' <summary>The last level of a category path (or the last folder of a path).</summary>
    Public Function GetLastCat(ByVal path As String) As String
        Return FileServer.GetFileName(path)
    End Function

    ''' <summary>Copies the rows of src into dst, column by column name.</summary>
    Public Sub CopyDataTable(ByVal src As DataTable, ByVal dst As DataTable)
        For Each r As DataRow In src.Rows
            If r.RowState = DataRowState.Deleted Then Continue For
            Dim n As DataRow = dst.NewRow
            For Each c As DataColumn In dst.Columns
                If src.Columns.Contains(c.ColumnName) Then n(c.ColumnName) = r(c.ColumnName)
            Next
            dst.Rows.Add(n)
        Next
    End Sub

    ''' <summary>Waits ms milliseconds while the windows of the program keep working.</summary>
    Public Sub MagicWait(ByVal ms As Integer)
        Dim t As Date = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop While Date.Now < t
    End Sub

    ''' <summary>Ratio of the screen resolution to 96 dpi.</summary>
    Public Function GetScreenRatioY() As Double
        Try
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return g.DpiY / 96
            End Using
        Catch ex As Exception
            Return 1
        End Try
    End Function

    Public ReadOnly Property BigFontsEnabled() As Boolean
        Get
            Return GetScreenRatioY() > 1
        End Get
    End Property

    ''' <summary>The start of a program: messages go to message boxes titled with its name.</summary>
    Public Sub CommonInit()
        LogMan.strApp = Application.ProductName
        If SharedLogBase.lm Is Nothing Then SharedLogBase.lm = New MessageLogMan(True)
    End Sub

    ''' <summary>The window with this caption, IntPtr.Zero when there is none.</summary>
    Public Function FindWindow(ByRef caption As String) As IntPtr
        Return User32.FindWindow(Nothing, caption)
    End Function

    Public Sub SendMessage(ByVal hWnd As IntPtr, ByVal msg As Short, ByVal wParam As Short, ByVal lParam As Integer, ByVal bWait As Boolean)
        If bWait Then
            User32.SendMessage(hWnd, msg, wParam, lParam)
        Else
            User32.PostMessage(hWnd, msg, wParam, lParam)
        End If
    End Sub

    ''' <summary>The picture the shell shows for a file, at w x h (0: its own size).</summary>
    Public Function ExtractPreview(ByVal path As String, ByVal w As Integer, ByVal h As Integer) As Bitmap
        Using ico As Icon = Icon.ExtractAssociatedIcon(path)
            Dim bmp As Bitmap = ico.ToBitmap
            If w <= 0 OrElse h <= 0 Then Return bmp
            Return New Bitmap(bmp, w, h)
        End Using
    End Function
End Module
