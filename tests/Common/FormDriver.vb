' Shared by the data-prep tool tests: drives a form's private handlers, answers its file and folder dialogs,
' records and closes its message boxes, and makes CAD files (OLE compound files with a "Links" stream, as the
' revision-manager stand-in keeps them) and workbooks.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports NPOI.POIFS.FileSystem
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

Public Module FormDriver
    Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>A control or field of the form (or a static field of a module type).</summary>
    Public Function Member(target As Object, name As String) As Object
        Dim t = If(TypeOf target Is Type, DirectCast(target, Type), target.GetType())
        Dim o = If(TypeOf target Is Type, Nothing, target)
        Dim p = t.GetProperty(name, Flags)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return t.GetField(name, Flags).GetValue(o)
    End Function

    Public Sub SetMember(target As Object, name As String, value As Object)
        Dim t = If(TypeOf target Is Type, DirectCast(target, Type), target.GetType())
        Dim o = If(TypeOf target Is Type, Nothing, target)
        Dim p = t.GetProperty(name, Flags)
        If p IsNot Nothing Then p.SetValue(o, value) Else t.GetField(name, Flags).SetValue(o, value)
    End Sub

    ''' <summary>Calls a handler such as "Button2_Click" as a click would.</summary>
    Public Function Handler(form As Object, name As String) As Object
        Dim m = form.GetType().GetMethod(name, Flags)
        Dim args = If(m.GetParameters().Length = 2, New Object() {Nothing, EventArgs.Empty}, New Object() {})
        Return m.Invoke(form, args)
    End Function

    ''' <summary>Puts every static field of a program module back to its default, as at a fresh start.</summary>
    Public Sub ResetStatics(moduleType As Type)
        For Each f In moduleType.GetFields(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Where(Function(x) Not x.IsLiteral AndAlso Not x.IsInitOnly)
            f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), If(f.FieldType Is GetType(String), "", Nothing)))
        Next
    End Sub

    ''' <summary>Runs action while short-lived processes start and end, as they do on a busy machine.</summary>
    Public Sub WhileProcessesEnd(action As Action)
        Dim done = False
        Dim churn As New Threading.Thread(Sub()
                                              While Not done
                                                  Process.Start("true").WaitForExit()
                                              End While
                                          End Sub)
        churn.Start()
        Try
            action()
        Finally
            done = True
            churn.Join()
        End Try
    End Sub

    Public Function NewFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "dataprep-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>A CAD file with the given links ("type&lt;TAB&gt;path", or a path for a part link).</summary>
    Public Sub MakeCad(file As String, ParamArray links As String())
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim fs As New POIFSFileSystem()
        fs.CreateDocument(New MemoryStream(Encoding.UTF8.GetBytes("model")), "Body")
        Dim text = String.Concat(links.Select(Function(l) If(l.Contains(vbTab), l, "igPartLink" & vbTab & l) & vbLf))
        fs.CreateDocument(New MemoryStream(Encoding.UTF8.GetBytes(text)), "Links")
        Using out = IO.File.Create(file)
            fs.WriteFileSystem(out)
        End Using
    End Sub

    ''' <summary>The full names of a CAD file's links, as the revision-manager stand-in reads them.</summary>
    Public Function LinksOf(file As String) As String()
        Dim links = New SolidEdge.RevisionManager.Interop.Application().Open(file).LinkedDocuments()
        Return Enumerable.Range(1, links.Count).Select(Function(i) links(i).FullName).ToArray()
    End Function

    ''' <summary>A workbook whose sheets hold the given rows (sheet name, then rows of cell values from A1).</summary>
    Public Sub MakeBook(file As String, ParamArray sheets As Object())
        Dim book As IWorkbook = New XSSFWorkbook()
        For i = 0 To sheets.Length - 1 Step 2
            Dim sheet = book.CreateSheet(CStr(sheets(i)))
            Dim rows = DirectCast(sheets(i + 1), Object()())
            For r = 0 To rows.Length - 1
                Dim row = sheet.CreateRow(r)
                For c = 0 To rows(r).Length - 1
                    If rows(r)(c) IsNot Nothing Then row.CreateCell(c).SetCellValue(CStr(rows(r)(c)))
                Next
            Next
        Next
        Using out = IO.File.Create(file)
            book.Write(out)
        End Using
    End Sub

    ''' <summary>The text of a cell (1-based) of a workbook file, "" when empty.</summary>
    Public Function CellText(file As String, sheet As String, row As Integer, col As Integer) As String
        Using input = IO.File.OpenRead(file)
            Dim cell = WorkbookFactory.Create(input).GetSheet(sheet).GetRow(row - 1)?.GetCell(col - 1)
            Return If(cell Is Nothing, "", cell.ToString())
        End Using
    End Function
End Module

''' <summary>While alive, answers the queued dialogs in turn and records and closes every message box.</summary>
Public Class Dialogs
    Implements IDisposable
    Public ReadOnly Messages As New List(Of String)
    ReadOnly pending As New Queue(Of KeyValuePair(Of CommonDialog, String))
    WithEvents Clock As New Timer With {.Interval = 150}

    Public Sub New()
        Clock.Start()
    End Sub

    ''' <summary>The next time dialog is shown, pick path (a file, or a folder for a folder dialog).</summary>
    Public Sub Expect(dialog As CommonDialog, path As String)
        pending.Enqueue(New KeyValuePair(Of CommonDialog, String)(dialog, path))
    End Sub

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = DialogResult.OK
            End If
        Next
        If pending.Count = 0 Then Exit Sub
        Dim dialog = pending.Peek().Key, answer = pending.Peek().Value
        Dim t = If(TypeOf dialog Is FileDialog, GetType(FileDialog), dialog.GetType())
        Dim ok = DirectCast(t.GetField(If(TypeOf dialog Is FileDialog, "openSaveButton", "okButton"), BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button)
        If ok.FindForm() Is Nothing OrElse Not ok.FindForm().Visible Then Exit Sub
        If TypeOf dialog Is FileDialog Then
            DirectCast(t.GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox).Text = answer
        Else
            DirectCast(dialog, FolderBrowserDialog).SelectedPath = answer
        End If
        pending.Dequeue()
        ok.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Dispose()
    End Sub
End Class
