''' <summary>
''' The PartFinder window: the category tree of the data base, the parts of the chosen category
''' with their values, a filter on one value, and its ActionControl's action on the chosen part
''' (button, Part menu, double click).
''' </summary>
Public Class PFForm

    ''' <summary>The window's title is PF_CAPTION and one space.</summary>
    Public Const PF_CAPTION As String = "PartFinder"

    Friend WithEvents Core As New PFCore
    Private m_Action As PFAction
    ''' <summary>The document to select once the tree is loaded.</summary>
    Private m_Pending As DBDocument
    ''' <summary>The property of each entry of cmbProp.</summary>
    Private ReadOnly m_PropIDs As New List(Of Integer)

    Public Sub New()
        InitializeComponent()
        AddEditorItems()
        Text = PF_CAPTION & " "
        cmbCmp.SelectedIndex = 0
    End Sub

    ''' <summary>What choosing a part does: ActionCAD or ActionSelect.</summary>
    Public Property ActionControl() As PFAction
        Get
            Return m_Action
        End Get
        Set(ByVal value As PFAction)
            m_Action = value
            m_Action.Attach(Me)
            btnAction.Text = m_Action.Caption
            mnuAction.Text = m_Action.Caption
        End Set
    End Property

    ''' <summary>The document of the list's current row; Nothing when there is none.</summary>
    Friend ReadOnly Property SelectedDocument() As DBDocument
        Get
            If grdParts.CurrentRow Is Nothing Then Return Nothing
            Dim rv As DataRowView = TryCast(grdParts.CurrentRow.DataBoundItem, DataRowView)
            If rv Is Nothing Then Return Nothing
            Return Core.GetDocument(CInt(rv("id_doc")))
        End Get
    End Property

    ''' <summary>Shows the category of the document and makes it the current row (once the tree is loaded).</summary>
    Friend Sub SelectDocument(ByVal doc As DBDocument)
        m_Pending = doc
        If tvwCat.DataSource IsNot Nothing Then ShowPending()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Try
            If Core.LoadCategories() Then
                tvwCat.DataSource = Core.Categories
                ShowPending()
            End If
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible AndAlso m_Action IsNot Nothing Then m_Action.Reset()
    End Sub

    Private Sub ShowPending()
        Dim doc As DBDocument = m_Pending
        m_Pending = Nothing
        If doc Is Nothing Then Return
        Dim node As CatNode = FindNode(tvwCat.Nodes, doc.ID_Cat)
        If node Is Nothing Then Return
        If tvwCat.SelectedNode IsNot node Then tvwCat.SelectedNode = node
        Dim col As DataGridViewColumn = grdParts.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible)
        For Each row As DataGridViewRow In grdParts.Rows
            If CInt(CType(row.DataBoundItem, DataRowView)("id_doc")) = doc.ID Then grdParts.CurrentCell = row.Cells(col.Index)
        Next
    End Sub

    Private Shared Function FindNode(ByVal nodes As TreeNodeCollection, ByVal id_cat As Integer) As CatNode
        For Each n As CatNode In nodes
            If n.ID = id_cat Then Return n
            Dim found As CatNode = FindNode(n.Nodes, id_cat)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Sub tvwCat_EndCategorySelected(ByVal cnode As CatNode) Handles tvwCat.EndCategorySelected
        ShowCategory(cnode.ID)
    End Sub

    Private Sub tvwCat_ParentCategorySelected(ByVal cnode As CatNode) Handles tvwCat.ParentCategorySelected
        ShowCategory(0)
    End Sub

    Private Sub tvwCat_NoNodeSelected() Handles tvwCat.NoNodeSelected
        ShowCategory(0)
    End Sub

    Private Sub ShowCategory(ByVal id_cat As Integer)
        Try
            Core.ShowCategory(id_cat)
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>Binds the list anew: the part name and the property values show, under their captions.</summary>
    Private Sub Core_PartsChanged() Handles Core.PartsChanged
        Dim tbl As DataTable = Core.Parts.Data
        grdParts.DataSource = Nothing
        grdParts.DataSource = New DataView(tbl, "visible = true", "", DataViewRowState.CurrentRows)
        Dim id As Integer
        For Each c As DataGridViewColumn In grdParts.Columns
            Dim dc As DataColumn = tbl.Columns(c.DataPropertyName)
            c.HeaderText = dc.Caption
            c.Visible = dc.ColumnName.StartsWith("DOC_") OrElse Integer.TryParse(dc.ColumnName, id)
        Next
        Dim ids As New List(Of Integer)
        For Each dc As DataColumn In tbl.Columns
            If Integer.TryParse(dc.ColumnName, id) Then ids.Add(id)
        Next
        ' A filtered list has the same properties: the chosen one stays chosen.
        If ids.SequenceEqual(m_PropIDs) Then Return
        m_PropIDs.Clear()
        m_PropIDs.AddRange(ids)
        cmbProp.Items.Clear()
        For Each i As Integer In ids
            cmbProp.Items.Add(tbl.Columns(i.ToString).Caption)
        Next
    End Sub

    Private Sub btnFilter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFilter.Click
        If cmbProp.SelectedIndex < 0 Then Return
        Try
            Core.FilterParts(m_PropIDs(cmbProp.SelectedIndex), cmbCmp.Text, txtValue.Text)
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAll.Click
        If tvwCat.SelectedNode IsNot Nothing Then ShowCategory(tvwCat.SelectedNode.ID)
    End Sub

    Private Sub RunAction(ByVal sender As Object, ByVal e As EventArgs) Handles btnAction.Click, mnuAction.Click
        Dim doc As DBDocument = SelectedDocument
        If doc Is Nothing OrElse m_Action Is Nothing Then Return
        Try
            m_Action.Execute(doc)
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub grdParts_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdParts.CellDoubleClick
        If e.RowIndex >= 0 Then RunAction(sender, e)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click, mnuClose.Click
        Close()
    End Sub
End Class
