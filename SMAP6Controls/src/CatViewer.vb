Imports System.ComponentModel

''' <summary>
''' The category tree of a TableReportCat: a category's branch ("a\b\c") gives a node per level,
''' the last one standing for the category. Of several versions of a branch the newest is shown.
''' </summary>
Public Class CatViewer
    Inherits TreeView

    ''' <summary>A node with sub-nodes and no category of its own was selected.</summary>
    Public Event ParentCategorySelected(ByVal cnode As CatNode)
    ''' <summary>A category (a node without sub-nodes, or one of the data base) was selected.</summary>
    Public Event EndCategorySelected(ByVal cnode As CatNode)
    Public Event NoNodeSelected()
    Public Event SelectedNodeChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private WithEvents m_Report As TableReportCat

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataSource() As TableReportCat
        Get
            Return m_Report
        End Get
        Set(ByVal value As TableReportCat)
            m_Report = value
            LoadTree()
        End Set
    End Property

    ''' <summary>Set by the designer; the tree keeps no file of its own.</summary>
    Public Property SaveFileName As String

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property SelectedNode() As CatNode
        Get
            Return CType(MyBase.SelectedNode, CatNode)
        End Get
        Set(ByVal value As CatNode)
            If value Is Nothing Then
                ' Clearing raises no AfterSelect, so its events are raised here, once.
                If MyBase.SelectedNode Is Nothing Then Exit Property
                MyBase.SelectedNode = Nothing
                RaiseEvent SelectedNodeChanged(Me, EventArgs.Empty)
                RaiseEvent NoNodeSelected()
            Else
                MyBase.SelectedNode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Selects the node of a branch path (case ignored). Levels that are missing are made as user
    ''' categories when bCreate, else the result is Nothing.
    ''' </summary>
    Public Function SelectNode(ByVal path As String, ByVal bCreate As Boolean) As CatNode
        Dim level As TreeNodeCollection = Nodes
        Dim node As CatNode = Nothing
        For Each part As String In path.Split(New String() {CATEGORY_SEPARATOR}, StringSplitOptions.RemoveEmptyEntries)
            Dim found As CatNode = level.OfType(Of CatNode).FirstOrDefault(Function(n) String.Equals(n.Text, part, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then
                If Not bCreate Then Return Nothing
                found = New CatNode(part, "", -1, EMPTY_GUID, 0, 0, 0)
                found.Tag = "my"
                found.ForeColor = Color.Green
                level.Add(found)
            End If
            node = found
            level = node.Nodes
        Next
        If node IsNot Nothing Then
            SelectedNode = node
            node.EnsureVisible()
        End If
        Return node
    End Function

    Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
        MyBase.OnAfterSelect(e)
        RaiseEvent SelectedNodeChanged(Me, EventArgs.Empty)
        Dim cn As CatNode = TryCast(e.Node, CatNode)
        If cn Is Nothing Then
            RaiseEvent NoNodeSelected()
        ElseIf cn.Nodes.Count = 0 OrElse cn.ID > 0 Then
            RaiseEvent EndCategorySelected(cn)
        Else
            RaiseEvent ParentCategorySelected(cn)
        End If
    End Sub

    Private Sub m_Report_ReportDataChanged(ByVal Data As Object) Handles m_Report.ReportDataChanged
        LoadTree()
    End Sub

    ''' <summary>The report's rows in its view order (branch, newest version first).</summary>
    Private Sub LoadTree()
        BeginUpdate()
        Nodes.Clear()
        If m_Report IsNot Nothing Then
            For Each rv As DataRowView In m_Report.Data.DefaultView
                AddCategory(CType(rv.Row, dsCatReo.CatRow))
            Next
        End If
        EndUpdate()
    End Sub

    Private Sub AddCategory(ByVal r As dsCatReo.CatRow)
        Dim parts() As String = r.Branch.Split(New String() {CATEGORY_SEPARATOR}, StringSplitOptions.RemoveEmptyEntries)
        Dim level As TreeNodeCollection = Nodes
        For i As Integer = 0 To parts.Length - 1
            Dim node As CatNode = level.OfType(Of CatNode).FirstOrDefault(Function(n) n.Text = parts(i))
            Dim bLast As Boolean = (i = parts.Length - 1)
            If node Is Nothing Then
                node = New CatNode(parts(i), "", 0, EMPTY_GUID, 0, 0, 0)
                level.Add(node)
            End If
            If bLast AndAlso node.ID = 0 Then
                node.ID = r.id_cat
                node.Specification = r.Spec
                node.catGUID = r.aGUID
                node.Catalog = CType(r.catalog, CAT_ID)
                node.Norm = r.norm
                node.nPartVersion = r.SortVersion
            End If
            level = node.Nodes
        Next
    End Sub
End Class
