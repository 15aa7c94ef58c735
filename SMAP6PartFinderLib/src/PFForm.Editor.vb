''' <summary>
''' The part editor in the PartFinder window (Part menu): edit the chosen part, and add a part file
''' as a custom part (a copy in Custom_parts of the generation folder).
''' </summary>
Partial Class PFForm
    Friend WithEvents mnuEdit As New ToolStripMenuItem With {.Name = "mnuEdit", .Text = "&Edit part..."}
    Friend WithEvents mnuAddCustom As New ToolStripMenuItem With {.Name = "mnuAddCustom", .Text = "Add &custom part..."}
    Friend ReadOnly dlgAddPart As New OpenFileDialog With {.Title = "Add custom part", .Filter = "Parts|*.par;*.psm;*.asm|*.*|*.*"}

    Private Sub AddEditorItems()
        mnuPart.DropDownItems.Insert(1, mnuEdit)
        mnuPart.DropDownItems.Insert(2, mnuAddCustom)
    End Sub

    ''' <summary>
    ''' Runs the editor, then gives the window its log back: the editor leaves its own log in
    ''' SharedLogBase.lm, or a silent one once it has assigned GUIDs.
    ''' </summary>
    Private Function RunEditor(Of T)(ByVal edit As Func(Of PartEditorApp, T)) As T
        Dim lmWindow As LogMan = SharedLogBase.lm
        Try
            Using pe As New PartEditorApp(PFCore.License)
                Return edit(pe)
            End Using
        Finally
            SharedLogBase.lm = lmWindow
        End Try
    End Function

    ''' <summary>A part the editor changed is listed anew.</summary>
    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.Click
        Dim doc As DBDocument = SelectedDocument
        If doc Is Nothing Then Return
        Try
            If RunEditor(Function(pe) pe.Edit(doc)) > 0 Then btnAll_Click(sender, e)
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub mnuAddCustom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAddCustom.Click
        If dlgAddPart.ShowDialog(Me) <> DialogResult.OK Then Return
        Dim strPath As String = dlgAddPart.FileName
        Try
            If RunEditor(Function(pe) pe.AddSinglePart(strPath)) Then SharedLogBase.Log(strPath, MsgBoxStyle.Information)
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub
End Class
