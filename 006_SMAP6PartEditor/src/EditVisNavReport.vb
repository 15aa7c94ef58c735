Imports SMAP6.Base
Imports SMAP6.Document

''' <summary>
''' The visual navigation of the categories for the editor: VisNavReport with the user nodes
''' (VisNavHelper.IsUserNode) kept in UserNodes.xml beside the node images, so they show in the
''' tree also while no category of the data base uses them.
''' </summary>
Public Class EditVisNavReport
    Inherits VisNavReport

    Private ReadOnly Property UserNodesFile() As String
        Get
            Return FileServer.BuildPath(FileServer.GetParentFolderName(VisNavHelper.ImageTemplatePath), "UserNodes.xml")
        End Get
    End Property

    ''' <summary>The node of that code (of its versions the newest); Nothing when there is none.</summary>
    Public Function GetNodeRowByVNC(ByVal vnc As String) As VisNavSet.VisualNodeRow
        Dim rows() As DataRow = VisualNode.Select("VNC='" & vnc.Replace("'", "''") & "'", "Version DESC")
        If rows.Length = 0 Then Return Nothing
        Return CType(rows(0), VisNavSet.VisualNodeRow)
    End Function

    Public Function UserNodeExists(ByVal vnc As String) As Boolean
        Return VisNavHelper.IsUserNode(vnc) AndAlso GetNodeRowByVNC(vnc) IsNot Nothing
    End Function

    ''' <summary>Keeps every user node of the tree (code and text) in UserNodes.xml.</summary>
    Public Sub SaveAllUserNodes()
        Dim doc As New XElement("UserNodes")
        For Each r As VisNavSet.VisualNodeRow In VisualNode
            If VisNavHelper.IsUserNode(r.VNC) Then doc.Add(New XElement("Node", New XAttribute("VNC", r.VNC), New XAttribute("Text", r.LangDesc)))
        Next
        FileServer.CreateDirIfNotExist(FileServer.GetParentFolderName(UserNodesFile))
        doc.Save(UserNodesFile)
    End Sub

    ''' <summary>The categories' nodes, then the kept user nodes that none of them has.</summary>
    Protected Overrides Sub Fill()
        MyBase.Fill()
        If Not FileServer.FileExists(UserNodesFile) Then Return
        For Each n As XElement In XElement.Load(UserNodesFile).Elements("Node")
            If GetNodeRowByVNC(n.@VNC) Is Nothing Then AddNodeRow(CInt(IDCatEnum.EMPTY), n.@VNC, GUIDVer.EMPTY.Version.ToInteger, AddNormRow(NORM_ID.NONE), n.@Text)
        Next
    End Sub
End Class
