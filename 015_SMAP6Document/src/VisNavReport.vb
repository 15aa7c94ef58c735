' Builds a navigation tree of VisualNode rows from the categories of the bound data source and
' serves it as a report. Fill runs on every Rebind, which is triggered by setting DataSource or by
' the source's DataChange event. Fill clears the nodes, saves or loads norm filter choices when a
' filter file is set, and marks which navigation codes occur more than once. It then adds one node
' per category. AddNodeRow creates missing ancestors recursively and hangs categories that share a
' code under a virtual node. NodeLevelComparer orders children for display.
#Region "Imports"
Imports SMAP6.Base
Imports AlleVia.Common
Imports System.Drawing
#End Region

Public Class VisNavReport
    Inherits VisNavSet
    Implements SMAP6.Base.I_Report
#Region "Members"

#Region "nodeCmp"
    Public Class NodeLevelComparer
        Implements IComparer

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Sorts by level order ascending. Within one level the higher version comes first, because
        ''' the right row is compared to the left.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare
            Dim _left As VisNavSet.VisualNodeRow = CType(x, VisNavSet.VisualNodeRow)
            Dim _right As VisNavSet.VisualNodeRow = CType(y, VisNavSet.VisualNodeRow)

            Dim l1, l2 As Integer
            l1 = VisNavHelper.GetNodeLevelOrder(_left.VNC)
            l2 = VisNavHelper.GetNodeLevelOrder(_right.VNC)
            If l1 = l2 Then
                Return _right.Version.CompareTo(_left.Version)
            Else
                Return l1.CompareTo(l2)
            End If
        End Function
    End Class 'NodeLevelComparer

    Protected Shared nodeCmp As New NodeLevelComparer
#End Region

#Region "HTtable for NODE VNC / hasVirtualParent"
    ''' <summary>
    ''' Maps a navigation code to True once it appears on more than one category. Fill rebuilds it
    ''' before any node is added.
    ''' </summary>
    Protected htHasVirtualByVNC As New Hashtable
    Public Overloads Function HasVirtualParentNode(ByVal rowNode As VisNavSet.VisualNodeRow) As Boolean
        Return HasVirtualParentNode(rowNode.VNC)
    End Function

    Protected Overloads Function HasVirtualParentNode(ByVal VNC As String) As Boolean
        Return htHasVirtualByVNC.Contains(VNC) AndAlso CBool(htHasVirtualByVNC(VNC))
    End Function
#End Region

#Region "GetSortedChildNodes"
    ''' <summary>
    ''' Returns an empty array when there is no parent, otherwise the children in NodeLevelComparer
    ''' order.
    ''' </summary>
    Public Function GetSortedChildNodes(ByVal parentNode As VisNavSet.VisualNodeRow) As VisNavSet.VisualNodeRow()
        If parentNode Is Nothing Then Return New VisNavSet.VisualNodeRow() {}
        Dim lstChilds() As VisNavSet.VisualNodeRow = parentNode.GetVisualNodeRows()
        Array.Sort(lstChilds, nodeCmp)
        Return lstChilds
    End Function
#End Region

#Region "Filter"
    Protected mNormSettingFileName As String = ""
    Private mbNormModified As Boolean

    <System.ComponentModel.DefaultValue("")> _
    Public Property NormSettingFileName() As String
        Get
            Return mNormSettingFileName
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                mNormSettingFileName = ""
            Else
                mNormSettingFileName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The filter is on whenever a setting file name is non-empty, and the setter turns Nothing
    ''' into an empty string.
    ''' </summary>
    Protected Function UseNormFilter() As Boolean
        Return mNormSettingFileName > ""
    End Function
#End Region
#End Region 'Members


#Region "Constructor"
    Public Sub New()
        MyBase.New()
        SetRootNode()
    End Sub
#End Region

#Region "RootVisualNode"
    Dim mRootVisualNode As VisNavSet.VisualNodeRow
    Public ReadOnly Property RootVisualNode() As VisNavSet.VisualNodeRow
        Get
            Return mRootVisualNode
        End Get
    End Property

    Public Shared ReadOnly Property NodeComparer() As IComparer
        Get
            Return nodeCmp
        End Get
    End Property
#End Region 'RootVisualNode

#Region "FILL"

    ''' <summary>
    ''' BeginLoadData turns off notifications, index maintenance and constraints while the table is
    ''' cleared.
    ''' </summary>
    Protected Overridable Sub Fill()
        VisualNode.BeginLoadData()
        VisualNode.Clear()
        VisualNode.EndLoadData()

        htHasVirtualByVNC.Clear()
        If UseNormFilter() Then
            Dim settingFile As String = _
                    FileServer.BuildPath(FileServer.GetTempDirectory, mNormSettingFileName)

            ' When a filter is set, the first Fill reads earlier choices from the temp directory
            ' if the file exists. Because mbNormModified is then set, later fills write the
            ' current choices instead. Read and write errors are ignored.
            If mbNormModified Then
                Try
                    FileServer.WriteXML(Me, settingFile, XmlWriteMode.IgnoreSchema)
                Catch ex As Exception
                End Try
            ElseIf FileServer.FileExists(settingFile) Then
                Try
                    FileServer.ReadXML(Me, settingFile, XmlReadMode.IgnoreSchema)
                Catch ex As Exception
                End Try
            End If

            ' All norms are marked invalid here, and AddNormRow validates again only those norms
            ' that occur in the current data.
            For Each nmr As VisNavSet.NormRow In Norm
                nmr.IsValid = False
            Next
            mbNormModified = True
        End If

        ' The root is recreated after clearing, so RootVisualNode refers to the root of the latest
        ' fill. Without a data source, the tree holds only this root.
        SetRootNode()

        If mDS Is Nothing Then Exit Sub
        ' The first sighting of a code stores False and any later one stores True, since Contains
        ' is read before the write. Example: two categories with code A give A = True.
        For Each k As I_Category In mDS
            htHasVirtualByVNC(k.Navigation) = htHasVirtualByVNC.Contains(k.Navigation)
        Next

        For Each cat As I_Category In mDS
            AddNodeRow(cat)
        Next
    End Sub 'Fill

    Protected Overridable Sub SetRootNode()
        mRootVisualNode = VisualNode.NewVisualNodeRow()
        VisualNode.AddVisualNodeRow(mRootVisualNode)
    End Sub
#End Region 'FILL

#Region "VisualNodeRow"

    Public Enum IDCatEnum
        EMPTY = -1
        VIRTUAL = -2
    End Enum

#Region "AddNodeRow"
    ''' <summary>
    ''' Categories whose navigation code fails VNCRegEx get no node.
    ''' </summary>
    Protected Overridable Function AddNodeRow(ByVal cat As I_Category) As VisNavSet.VisualNodeRow
        If Not VisNavHelper.VNCRegEx.IsMatch(cat.Navigation) Then Return Nothing
        Return AddNodeRow(cat.ID, cat.Navigation, cat.GUIDVer.Version.ToInteger, AddNormRow(cat.Norma), GetLastCat(cat.Branch))
    End Function

    Protected Overridable Function AddNodeRow(ByVal ID_cat As Integer, ByVal VNC As String, ByVal version As Integer, ByVal rowNorm As VisNavSet.NormRow, Optional ByVal text As String = Nothing) As VisNavSet.VisualNodeRow
        ' A node and every ancestor created for it share the category's norm row, so an unselected
        ' norm means nothing is added for that category.
        If Not rowNorm.IsSelected Then Return Nothing

        ' An existing row with the same code and version is reused. This is also what ends the
        ' recursion at ancestors already in the table.
        Dim rowNode As VisNavSet.VisualNodeRow = VisualNode.FindByVNCVersion(VNC, version)
        If rowNode IsNot Nothing Then Return rowNode

        Dim rowParent As VisNavSet.VisualNodeRow
        ' For a shared code, the category goes under a virtual node with the same code and empty
        ' version, which is created once and reused by the other categories with that code. Having
        ' a negative ID, the virtual node then takes its parent from the code's parent.
        If ID_cat > 0 AndAlso HasVirtualParentNode(VNC) Then
            rowParent = AddNodeRow(CInt(IDCatEnum.VIRTUAL), VNC, GUIDVer.EMPTY.Version.ToInteger, rowNorm, text)
        Else
            rowParent = AddNodeRow(CInt(IDCatEnum.EMPTY), VisNavHelper.GetNodeParent(VNC), GUIDVer.EMPTY.Version.ToInteger(), rowNorm)
        End If

        If text Is Nothing Then text = GetNodeText(VNC)
        Return VisualNode.AddVisualNodeRow(ID_cat, VNC, text, version, rowParent, rowNorm)
    End Function
#End Region

    Protected Overridable Function GetNodeText(ByVal VNC As String) As String
        Return VisNavHelper.GetNodeText(VNC)
    End Function

    ''' <summary>
    ''' New norms are added with both flags True and a name from NormToString. Existing invalid ones
    ''' are renamed and marked valid, leaving their other columns unchanged.
    ''' </summary>
    Protected Overridable Function AddNormRow(ByVal normID As NORM_ID) As VisNavSet.NormRow
        Dim normRow As VisNavSet.NormRow = Norm.FindByID(CInt(normID))
        If normRow Is Nothing Then
            Return Norm.AddNormRow(CInt(normID), NormToString(normID), True, True)
        ElseIf Not normRow.IsValid Then
            normRow.Name = NormToString(normID)
            normRow.IsValid = True
        End If
        Return normRow
    End Function
#End Region

#Region "static Methodes"

    ''' <summary>
    ''' Returns Nothing when no row is given or no image path is found for its code.
    ''' </summary>
    Public Shared Function GetNodeBitmap(ByVal rowNode As VisNavSet.VisualNodeRow) As Bitmap
        If rowNode Is Nothing Then Return Nothing
        Dim imgPath As String = VisNavHelper.FindNodeImagePath(rowNode.VNC, False)
        If imgPath Is Nothing Then Return Nothing
        Return FileServer.ReadBitmap(imgPath)
    End Function
#End Region

#Region "I_Report"
    Protected mDS As CatDict 'For Report 
#Region "EVENTs"
    Public Event BeginLoadData() Implements I_Report.BeginLoadData
    Public Event EndLoadData() Implements I_Report.EndLoadData
    Public Event ReportDataChanged(ByVal sender As Object) Implements I_Report.ReportDataChanged
#End Region
#Region "PROPERTIES"
    Public ReadOnly Property DAfilter() As DocAttribList Implements I_Report.DAfilter
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Pfilter() As PropertyIDList Implements I_Report.Pfilter
        Get
            Return Nothing
        End Get
    End Property

    Public Property DataSource() As I_Reportable Implements I_Report.DataSource
        Get
            Return mDS
        End Get
        Set(ByVal value As I_Reportable)
            ' The handler moves from the old source to the new one with a Rebind in between, so
            ' only the current source triggers refills.
            If mDS IsNot Nothing Then RemoveHandler mDS.DataChange, AddressOf Rebind
            mDS = value
            Rebind()
            If mDS IsNot Nothing Then AddHandler mDS.DataChange, AddressOf Rebind
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Listeners see BeginLoadData, then the refill, then EndLoadData and ReportDataChanged with
    ''' this report as sender.
    ''' </summary>
    Public Overridable Sub Rebind() Implements I_Report.Rebind
        RaiseEvent BeginLoadData()
        Fill()
        RaiseEvent EndLoadData()
        RaiseEvent ReportDataChanged(Me)
    End Sub

#End Region

End Class
