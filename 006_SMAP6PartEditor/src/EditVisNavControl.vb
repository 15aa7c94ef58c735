Imports SMAP6.Base
Imports SMAP6.Document

''' <summary>
''' The visual navigation of an EditVisNavReport: the nodes of one level (below the node
''' CurrentLevelVNC; "" is the top) with their images. A double click opens the level of a node,
''' the item ".." the level above.
''' </summary>
Public Class EditVisNavControl
    Inherits UserControl

    Public Event SelectedVisualNodeChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private WithEvents lvwNodes As New ListView With {.Dock = DockStyle.Fill, .MultiSelect = False, .HideSelection = False}
    Private ReadOnly imlNodes As New ImageList With {.ImageSize = New Size(48, 48), .ColorDepth = ColorDepth.Depth24Bit}
    Private m_Report As EditVisNavReport
    Private m_Level As String = ""

    Public Sub New()
        lvwNodes.LargeImageList = imlNodes
        Controls.Add(lvwNodes)
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property DataSource() As EditVisNavReport
        Get
            Return m_Report
        End Get
        Set(ByVal value As EditVisNavReport)
            m_Report = value
            Rebind()
        End Set
    End Property

    Public Property CurrentLevelVNC() As String
        Get
            Return m_Level
        End Get
        Set(ByVal value As String)
            m_Level = If(value, "")
        End Set
    End Property

    ''' <summary>Shows the nodes of the current level anew.</summary>
    Public Sub Rebind()
        lvwNodes.Items.Clear()
        imlNodes.Images.Clear()
        If m_Report Is Nothing Then Return
        If m_Level <> "" Then lvwNodes.Items.Add("..")
        Dim parent As VisNavSet.VisualNodeRow = If(m_Level = "", m_Report.RootVisualNode, m_Report.GetNodeRowByVNC(m_Level))
        For Each row As VisNavSet.VisualNodeRow In m_Report.GetSortedChildNodes(parent)
            Dim item As ListViewItem = lvwNodes.Items.Add(row.LangDesc)
            item.Tag = row
            item.ToolTipText = row.VNC
            Try
                imlNodes.Images.Add(VisNavReport.GetNodeBitmap(row))
                item.ImageIndex = imlNodes.Images.Count - 1
            Catch ex As Exception
                ' A node whose image can't be read shows its text only.
            End Try
        Next
    End Sub

    ''' <summary>The chosen node; setting one shows its level and chooses it.</summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SelectedVisualNode() As VisNavSet.VisualNodeRow
        Get
            If lvwNodes.SelectedItems.Count = 0 Then Return Nothing
            Return TryCast(lvwNodes.SelectedItems(0).Tag, VisNavSet.VisualNodeRow)
        End Get
        Set(ByVal value As VisNavSet.VisualNodeRow)
            If value Is Nothing Then
                lvwNodes.SelectedItems.Clear()
                Return
            End If
            m_Level = VisNavHelper.GetNodeParent(value.VNC)
            Rebind()
            For Each item As ListViewItem In lvwNodes.Items
                If item.Tag Is value Then item.Selected = True
            Next
        End Set
    End Property

    ''' <summary>The code of the chosen node; "" while none is chosen.</summary>
    Public ReadOnly Property SelectedNodeVNC() As String
        Get
            Dim row As VisNavSet.VisualNodeRow = SelectedVisualNode
            Return If(row Is Nothing, "", row.VNC)
        End Get
    End Property

    Private Sub lvwNodes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwNodes.SelectedIndexChanged
        RaiseEvent SelectedVisualNodeChanged(Me, e)
    End Sub

    Private Sub lvwNodes_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles lvwNodes.ItemActivate
        Dim item As ListViewItem = lvwNodes.SelectedItems(0)
        If item.Tag Is Nothing Then
            m_Level = VisNavHelper.GetNodeParent(m_Level)
        Else
            m_Level = CType(item.Tag, VisNavSet.VisualNodeRow).VNC
        End If
        Rebind()
    End Sub
End Class
