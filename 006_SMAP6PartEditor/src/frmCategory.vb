' Runs a modal dialog in which the user picks, adds, renames or deletes a part category in a tree,
' then writes the choice into the header of the current EditReport. The owner sets Report, calls
' LoadData to bind the tree to the report's categories, then calls SelectCat, which preselects the
' stored category and shows the dialog. Tree events fill the staging fields (colCatPath,
' colCatSpec, guidCat, nCatalogID, strVNC, nPartVer, id_cat, em). btnOK_Click copies these into
' er.ss, reloading characteristics first when the path or version changed. bCodeChange stops the
' text and combo handlers from writing back while code fills those controls.
Imports AlleVia.Common
Imports SMAP6.Base
Imports SMAP6.Base.StdCodeHelper
Imports SMAP6.Document

''' <summary>
''' Implements I_EditControl so an owner can drive it through Report, SetMode, LoadData and
''' UpdateView; Validate always accepts and SaveData does nothing, because all writing happens in
''' btnOK_Click.
''' </summary>
Friend Class frmCategory
    Inherits System.Windows.Forms.Form
    Implements I_EditControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Unlike the constructor below, this one skips the localized captions and the norm list and
    ''' leaves repCat unset, so LoadData needs the other constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private m_parent As Form
    ''' <summary>
    ''' Each caption comes from the localized string table, with the "#&lt;key&gt;" text as the
    ''' fallback.
    ''' </summary>
    Public Sub New(ByVal parent As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        cmdNew.Text = Singleton(Of LRS).Instance("strPEAdd", "#<strPEAdd>")
        cmdDelete.Text = Singleton(Of LRS).Instance("peRemove", "#<peRemove>")
        cmdRename.Text = Singleton(Of LRS).Instance("peRename", "#<peRename>")
        ctmCategory.Text = Singleton(Of LRS).Instance("strCategory", "#<strCategory>")

        Dim nIndex As Integer
        For nIndex = 0 To 20
            cmbNorm.Items.Add(NormToString(CType(nIndex, NORM_ID)))
        Next nIndex
        cmbNorm.SelectedIndex = 0

        m_parent = parent
        ' Copying TopMost keeps the modal dialog from opening behind a topmost parent.
        If parent IsNot Nothing Then Me.TopMost = parent.TopMost

        repCat = New TableReportCat
        ' Restores saved form settings under the "PartEditor" key, the same key that the Load and
        ' Closing handlers use.
        FormSet.GetSet(Me, "PartEditor")
    End Sub

#End Region

    'new category
    Private nNewNodes As Integer = 0
    'dialog
    Protected er As EditReport
    Public em As EDIT_MODE = EDIT_MODE.EDIT_SMAP_NOCHAR
    'load category
    Private repCat As TableReportCat
    ''' <summary>
    ''' Category path per language, keyed by the language's ToString; colCatSpec holds the
    ''' specification under "@" plus that same key.
    ''' </summary>
    Private colCatPath As Collection
    Private colCatSpec As Collection
    ''' <summary>
    ''' guidCat through nPartVer are staged by tvwCat_EndCategorySelected and copied into the header
    ''' only when OK is pressed.
    ''' </summary>
    Private guidCat As String = EMPTY_GUID
    Private nCatalogID As CAT_ID
    Private id_cat As Integer
    ''' <summary>
    ''' Set to -1 for user-created nodes, which tells btnOK_Click to keep the existing part version
    ''' or default it to 1.0.
    ''' </summary>
    Private nPartVer As Integer
    'load reports
    Private bCodeChange As Boolean = False
    ''' <summary>
    ''' Cleared by a mouse-up over empty space, so tvwCat_SelectedNodeChanged then drops any
    ''' selection the tree tries to set.
    ''' </summary>
    Private bNodeSelected As Boolean = True
    Private strVNC As String

#Region " Close Form controls "

#Region " Header "
    ''' <summary>
    ''' Does nothing when no stream exists yet, so new nodes then keep the zero values from their
    ''' constructor.
    ''' </summary>
    Private Sub SetNodeByHeader(ByVal n As CatNode)
        If er.ss Is Nothing Then Exit Sub
        With er.ss.SH
            n.Catalog = .nCatalogID
            n.Norm = .nNormID
            n.nPartVersion = .PartVersion.ToInteger
            n.VNC = .strVisNavCat
        End With
    End Sub
#End Region

#Region " Select "
    Public Function SelectCat() As Boolean
        'init
        Try
            If er.ss IsNot Nothing Then
                ' Only a node with a negative ID, one not taken from the category list, gets
                ' header values restored here and is staged by a direct call to
                ' tvwCat_EndCategorySelected.
                Dim nNode As CatNode = tvwCat.SelectNode(FileServer.TrimSlash(er.ss.LH.strCatPath), True)
                If (nNode Is Nothing) OrElse (nNode.ID >= 0) Then Exit Try

                SetNodeByHeader(nNode)
                nNode.catGUID = er.ss.SH.guidCat
                nNode.Specification = er.ss.LH.strCatSpec

                tvwCat_EndCategorySelected(nNode)
            Else
                ' With no stream the first root node is selected; on an empty tree the index
                ' throws and the selection is cleared instead.
                Try
                    tvwCat.SelectedNode = Me.tvwCat.Nodes(0)
                Catch ex As Exception
                    tvwCat.SelectedNode = Nothing
                End Try
            End If
        Catch ex As Exception
        End Try
        'show dialog
        Try
            Me.tvwCat.Visible = True
            ' Returns True only when btnOK_Click set DialogResult.OK; any failure is logged, and
            ' Return Nothing yields False for a Boolean.
            Return (Me.ShowDialog(Me.Parent) = DialogResult.OK)
        Catch e As Exception
            SharedLogBase.Log(e)
            Return Nothing
        End Try
    End Function
#End Region

#Region " Add "
    ''' <summary>
    ''' Bumps the counter until the localized name plus number is unique among siblings, ignoring
    ''' case. Example: the counter is 0 and a sibling "New Category 1" exists, so 1 collides and 2
    ''' is used. The counter never resets, so numbers keep rising across adds.
    ''' </summary>
    Private Sub AddCategory(ByVal ParentNode As CatNode)
        Try
            Dim newNode As CatNode
            Dim bExist As Boolean
            Dim strNewNode As String
            Do
                nNewNodes = nNewNodes + 1
                strNewNode = Singleton(Of LRS).Instance("strNewCategory", "#<strNewCategory>") & " " & nNewNodes
                bExist = False
                Dim c As TreeNodeCollection
                If ParentNode Is Nothing Then
                    c = Me.tvwCat.Nodes
                Else
                    c = ParentNode.Nodes
                End If
                For Each cn As CatNode In c
                    If cn.Text.ToUpper = strNewNode.ToUpper Then
                        bExist = True
                        Exit For
                    End If
                Next
            Loop While (bExist)
            ' ID -1 marks the node as not from the category list; the "my" Tag makes
            ' tvwCat_EndCategorySelected treat it as editable.
            newNode = New CatNode(strNewNode, "", -1, EMPTY_GUID, 0, 0, 0)
            newNode.Tag = "my"
            newNode.ForeColor = Drawing.Color.Green
            SetNodeByHeader(newNode)
            If ParentNode Is Nothing Then
                tvwCat.Nodes.Add(newNode)
            Else
                ParentNode.Nodes.Add(newNode)
                ' The parent now has children, so its own specification is cleared.
                ParentNode.Specification = ""
            End If
            tvwCat.Refresh()
            tvwCat.SelectedNode = newNode
            ' Starts a rename at once so the user can replace the generated name.
            EditCategory(newNode)
        Catch ex As Exception
            SharedLogBase.Log(Singleton(Of LRS).Instance("peCannotAddCategory", "#<peCannotAddCategory>") & vbCrLf & vbCrLf & "[" & ex.ToString & "]", MsgBoxStyle.Critical, LogMan.LOG_MODE.CONSOLE_AND_FILE)
        End Try
    End Sub
#End Region

#Region " Remove "
    Private Sub DeleteCategory(ByVal Node As TreeNode)
        If Node Is Nothing Then Exit Sub
        Try
            Me.tvwCat.Nodes.Remove(Node)
            ' Refreshes the buttons and fields for whatever node the tree selects after the
            ' removal.
            UpdateView()
        Catch ex As Exception
            SharedLogBase.Log(Singleton(Of LRS).Instance("peCannotDeleteCategory", "#<peCannotDeleteCategory>") & vbCrLf & vbCrLf & "[" & ex.ToString & "]", MsgBoxStyle.Critical, LogMan.LOG_MODE.CONSOLE_AND_FILE)
        End Try
    End Sub
#End Region

#Region " Edit "
    Private Sub EditCategory(ByVal Node As TreeNode)
        If Node Is Nothing Then Exit Sub
        Try
            ' LabelEdit is enabled only for this edit; tvwCat_AfterLabelEdit turns it off again.
            tvwCat.LabelEdit = True
            Node.BeginEdit()
        Catch ex As Exception
            SharedLogBase.Log(Singleton(Of LRS).Instance("peCannotEditCategory", "#<peCannotEditCategory>") & vbCrLf & vbCrLf & "[" & ex.ToString & "]", MsgBoxStyle.Critical, LogMan.LOG_MODE.CONSOLE_AND_FILE)
        End Try
    End Sub
#End Region

#Region " OK "
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Creates a stream when the part has none yet and gives it the language the categories
        ' were loaded in.
        If er.ss Is Nothing Then
            er.CreateStream()
            er.ss.SetLangID(er.cats.LoadedLang)
        End If

        With er.ss
            'path
            Dim strCatPath As String
            Try
                ' Uses the path for the stream's language and falls back to the default language's
                ' entry.
                strCatPath = colCatPath(.nLangID.ToString)
            Catch Ex As Exception
                strCatPath = colCatPath(Settings.DefaultLanguage.ToString)
            End Try

            'chars
            If (.LH.strCatPath.ToUpper <> strCatPath.ToUpper) _
            Or (.SH.PartVersion.ToInteger <> nPartVer) Then
                ' Catalog categories in no-characteristic mode take their values from the database
                ' by category ID. Otherwise, when no properties exist and a part type is known,
                ' the property set is built from that type's characteristic list.
                If (em = EDIT_MODE.EDIT_SMAP_NOCHAR) And (id_cat >= 0) Then
                    'load chars's values
                    er.LoadCharsFromDB(id_cat)
                Else
                    If (er.pm.nPropSum < 1) And (er.PartType.Length > 0) Then
                        'load chars
                        Dim cs As System.Collections.Specialized.StringCollection = StdCodeHelper.GetChars(er.PartType)
                        For Each strProp As String In cs
                            Dim ip As I_SMAPProperty = DefCharSet.GetProp(strProp)
                            er.pm.Add(ip)
                        Next
                        er.LoadChars()
                    End If

                    ' If the set is still empty, one new item is created so the part always has at
                    ' least one characteristic entry.
                    If er.pm.nPropSum < 1 Then
                        'add new char set if empty
                        er.colCharItems = New Collection
                        Dim cp As PropItem = er.pm.NewItem(.iPart, .nLangID)
                        er.colCharItems.Add(cp, cp.iProp.ToString)
                        er.LoadCharItem(cp)
                    End If
                End If
            End If

            'label
            If .LH.strCatPath.ToUpper <> strCatPath.ToUpper Then
                ' Builds the union of the stream's languages and the supported languages, keeping
                ' the stream's order first and skipping duplicates.
                Dim langs As New ArrayList
                For Each l As Language In .si.Langs
                    langs.Add(l)
                Next
                For Each l As Language In Settings.SupportedLanguages
                    If Not langs.Contains(l) Then langs.Add(l)
                Next

                For Each l As Language In langs
                    ' Each language takes its own path, or else the loaded language's path; if
                    ' neither exists its value is left unchanged. A user-created node stages only
                    ' the loaded language, so every language receives that path.
                    Try
                        .LH(l).strCatPath = colCatPath(l.ToString)
                    Catch ex As Exception
                        Try
                            .LH(l).strCatPath = colCatPath(er.cats.LoadedLang.ToString)
                        Catch
                        End Try
                    End Try
                    Try
                        .LH(l).strCatSpec = colCatSpec("@" & l.ToString)
                    Catch ex As Exception
                        Try
                            .LH(l).strCatSpec = colCatSpec("@" & er.cats.LoadedLang.ToString)
                        Catch
                        End Try
                    End Try
                    ' Fills in a missing per-language part file name from the report's file path.
                    If Len(.LD(l).strPartFileName) < 1 Then
                        .LD(l).strPartFileName = FileServer.GetFileName(er.strFilePath)
                    End If
                Next
            End If

            'header
            .SH.nNormID = cmbNorm.SelectedIndex
            ' The remaining header fields are copied from the staging fields set when the category
            ' was selected.
            .SH.nCatalogID = nCatalogID
            .SH.guidCat = guidCat
            .SH.strVisNavCat = strVNC
            ' A catalog node's version overwrites the header; for a user node the existing version
            ' is kept, or 1.0 is set if none exists.
            If nPartVer >= 0 Then
                .SH.PartVersion = New SmapVersion(nPartVer)
            Else
                If .SH.PartVersion Is Nothing Then
                    .SH.PartVersion = New SmapVersion(1, 0)
                End If
            End If
        End With

        'dialog
        er.SetMode(em, er.ptype)
        ' Hiding instead of closing keeps the form reusable and lets ShowDialog return OK.
        Me.DialogResult = DialogResult.OK
        Me.Hide()

        ' The header-change notification is raised only after the dialog is hidden.
        er.OnHeaderChanged()
    End Sub
#End Region

#Region " Cancel "
    ''' <summary>
    ''' Staged values are discarded; the stream header is not touched.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub
#End Region

#End Region

#Region " Form "

#Region " Types "
    ''' <summary>
    ''' Restores the form position saved under the shared "PartEditor" key.
    ''' </summary>
    Private Sub frmCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormSet.GetFormLocation(Me, "PartEditor")
        tvwCat.Focus()
    End Sub

    Private Sub frmCategory_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        FormSet.SaveSet(Me, "PartEditor")
    End Sub
#End Region

#Region " Change Part Category "

    ''' <summary>
    ''' A branch cannot be chosen, so OK, Rename and Delete are disabled and only New stays enabled;
    ''' bCodeChange stops the field resets from writing back to the node.
    ''' </summary>
    Private Sub tvwCat_ParentCategorySelected(ByVal cnode As CatNode) Handles tvwCat.ParentCategorySelected
        btnOK.Enabled = False
        bCodeChange = True
        txtSpecification.Text = ""
        cmbNorm.SelectedIndex = 0
        txtSpecification.ReadOnly = True
        cmbNorm.Enabled = False
        bCodeChange = False
        cmdRename.Enabled = False
        cmdDelete.Enabled = False
        cmdNew.Enabled = True
    End Sub
    ''' <summary>
    ''' Stages everything OK needs for a leaf or catalog category; editing, renaming and deleting
    ''' are allowed only for user-created nodes.
    ''' </summary>
    Private Sub tvwCat_EndCategorySelected(ByVal cnode As CatNode) Handles tvwCat.EndCategorySelected
        Try
            'exceptions
            If (er Is Nothing) OrElse (er.cats Is Nothing) Then Exit Sub

            'open
            btnOK.Enabled = True
            ' bCodeChange stays True while fields are filled, so their change handlers don't write
            ' to the node.
            Dim cn As CatNode = cnode
            bCodeChange = True
            ' New collections on each selection, so the previous category's entries never leak
            ' into this one.
            colCatPath = New Collection
            colCatSpec = New Collection

            'load
            If cn.ID >= 0 Then
                'model
                Dim pc As Category = CType(er.cats(cn.ID), Category)
                ' GetML is called before switching pc.Lang for each supported language to read
                ' that language's Branch and Specification.
                pc.GetML()
                For Each l As Language In Settings.SupportedLanguages
                    pc.Lang = l
                    colCatPath.Add(pc.Branch, l.ToString)
                    colCatSpec.Add(pc.Specification, "@" & l.ToString)
                Next
                strVNC = pc.Navigation
                ' A navigation value of "#" is stored as empty.
                If strVNC = "#" Then strVNC = ""

            Else
                'none category
                colCatPath.Add(cn.FullPath, er.cats.LoadedLang.ToString)
                ' A node without a catalog entry stages only the loaded language, using the node's
                ' full tree path.
                colCatSpec.Add(cn.Specification, "@" & er.cats.LoadedLang.ToString)

                strVNC = cn.VNC
            End If

            'fill fields
            Try
                ' Falls back to the node's own specification if the staged key is missing.
                txtSpecification.Text = colCatSpec("@" & er.cats.LoadedLang.ToString())
            Catch ex As Exception
                txtSpecification.Text = cn.Specification
            End Try
            cmbNorm.SelectedIndex = cn.Norm
            guidCat = cn.catGUID
            ttp.SetToolTip(txtSpecification, cn.catGUID)
            nCatalogID = cn.Catalog
            ' The tooltip shows the catalog ID as its integer value.
            ttp.SetToolTip(cmbNorm, CStr(CInt(cn.Catalog)))

            'close
            bCodeChange = False
            ' Only user-created nodes carry a Tag ("my"), so Tag decides editability.
            Dim bNew As Boolean = (cn.Tag IsNot Nothing)
            txtSpecification.ReadOnly = Not bNew
            cmbNorm.Enabled = bNew
            If bNew Then
                nPartVer = -1
            Else
                nPartVer = cn.nPartVersion
            End If
            cmdRename.Enabled = bNew
            cmdDelete.Enabled = bNew
            cmdNew.Enabled = bNew
            ' User categories allow full editing; catalog categories use no-characteristic mode,
            ' which makes btnOK_Click load values by id_cat.
            em = CInt(IIf(bNew, EDIT_MODE.EDIT_ALL, EDIT_MODE.EDIT_SMAP_NOCHAR))
            id_cat = cn.ID
            cn = Nothing
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a label only if it is non-blank, has no CATEGORY_SEPARATOR and matches no sibling
    ''' ignoring case; otherwise the edit is cancelled with a message.
    ''' </summary>
    Private Sub tvwCat_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwCat.AfterLabelEdit
        Try
            Dim c As TreeNodeCollection
            If e.Node.Parent Is Nothing Then
                c = CType(sender, TreeView).Nodes
            Else
                c = e.Node.Parent.Nodes
            End If
            Dim bValid As Boolean = True
            If Len(Trim(e.Label)) < 1 Then
                bValid = False
            ElseIf e.Label.IndexOf(CATEGORY_SEPARATOR) >= 0 Then
                bValid = False
            End If
            For Each node As TreeNode In c
                If (node.Text.ToUpper = e.Label.ToUpper) And Not (node Is e.Node) Then
                    bValid = False
                    Exit For
                End If
            Next
            If Not bValid Then
                MsgBox(Singleton(Of LRS).Instance("peInvalidCategoryName", "#<peInvalidCategoryName>") & vbCrLf & vbCrLf & "'" & e.Label & "'", MsgBoxStyle.Exclamation, LogMan.strApp)
                e.CancelEdit = True
                Exit Sub
            End If
            ' The node is rebuilt rather than relabelled: fields are copied, children are moved
            ' one at a time from index 0 until none remain, and the new node is appended at the
            ' end of its siblings, so its position changes.
            c.Remove(e.Node)
            Dim oldNode As CatNode = CType(e.Node, CatNode)
            Dim newNode As New CatNode(e.Label, "", -1, EMPTY_GUID, 0, 0, 0)
            newNode.catGUID = oldNode.catGUID
            newNode.Specification = oldNode.Specification
            newNode.Norm = oldNode.Norm
            newNode.Catalog = oldNode.Catalog
            newNode.nPartVersion = oldNode.nPartVersion
            newNode.VNC = oldNode.VNC
            While oldNode.Nodes.Count > 0
                Dim child As TreeNode = oldNode.Nodes(0)
                oldNode.Nodes.RemoveAt(0)
                newNode.Nodes.Add(child)
            End While
            c.Add(newNode)
            newNode.Tag = "my"
            tvwCat.Refresh()
            tvwCat.SelectedNode = newNode
        Catch ex As Exception
        End Try
        ' Runs even after a failure or cancel, so label editing stays off until the next Rename.
        tvwCat.LabelEdit = False
    End Sub

    Private Sub txtSpecification_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpecification.TextChanged
        If bCodeChange Then Exit Sub
        Try
            Dim textbox As TextBox = CType(sender, TextBox)
            If Not textbox.ReadOnly Then
                ' Writes to the selected node and replaces colCatSpec with one loaded-language
                ' entry, so OK gives every language this specification through its fallback.
                tvwCat.SelectedNode.Specification = txtSpecification.Text
                colCatSpec = New Collection
                colCatSpec.Add(txtSpecification.Text, "@" & er.cats.LoadedLang.ToString)
            End If
            textbox = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmbNorm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNorm.SelectedIndexChanged
        If bCodeChange Then Exit Sub
        If cmbNorm.SelectedIndex < 0 Then Exit Sub
        Try
            ' The combo is enabled only for user nodes, so catalog nodes never get their norm
            ' changed here.
            If CType(sender, Control).Enabled Then
                Dim cn As CatNode = tvwCat.SelectedNode
                cn.Norm = cmbNorm.SelectedIndex
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tvwCat_NoNodeSelected() Handles tvwCat.NoNodeSelected
        tvwCat_ParentCategorySelected(Nothing)
    End Sub

    ''' <summary>
    ''' Resets the old selection's colours when another spot is clicked, then selects the node under
    ''' the pointer, or Nothing over empty space.
    ''' </summary>
    Private Sub tvwCat_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwCat.MouseUp
        Dim ncn As CatNode = CType(tvwCat.GetNodeAt(e.X, e.Y), CatNode)

        'highlighting correct
        Try
            If ncn IsNot tvwCat.SelectedNode Then
                tvwCat.SelectedNode.BackColor = Color.White
                tvwCat.SelectedNode.ForeColor = Color.Black
            End If
        Catch
        End Try

        tvwCat.SelectedNode = CType(ncn, CatNode)
        bNodeSelected = (Not (ncn Is Nothing))
    End Sub

    Private Sub tvwCat_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwCat.SelectedNodeChanged
        ' Undoes any selection the tree makes after a click on empty space.
        If Not bNodeSelected Then tvwCat.SelectedNode = Nothing
    End Sub
#End Region

#Region " Category Tool Bar "
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdNew.Click
        AddCategory(tvwCat.SelectedNode)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdDelete.Click
        DeleteCategory(tvwCat.SelectedNode)
    End Sub

    Private Sub cmdRename_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdRename.Click
        EditCategory(tvwCat.SelectedNode)
    End Sub

#End Region

#End Region

#Region " I_EditControl "

    ''' <summary>
    ''' Hidden from the designer and from serialization, since the report is assigned at run time.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return (er)
        End Get
        Set(ByVal Value As EditReport)
            er = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the mode is stored; the part type is ignored.
    ''' </summary>
    Public Sub SetMode(ByVal em As EDIT_MODE, _
                       ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        Me.em = em
    End Sub

    ''' <summary>
    ''' A node with no children or a positive ID is staged as a selectable category; any other node
    ''' is treated as a branch.
    ''' </summary>
    Public Sub UpdateView() Implements I_EditControl.UpdateView
        Dim cn As CatNode = tvwCat.SelectedNode
        If cn Is Nothing Then
            tvwCat_NoNodeSelected()
        ElseIf cn.Nodes.Count = 0 _
            Or cn.ID > 0 Then
            tvwCat_EndCategorySelected(cn)
        Else
            tvwCat_ParentCategorySelected(cn)
        End If
    End Sub

    Public Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean Implements I_EditControl.Validate
        Return True
    End Function

    ''' <summary>
    ''' Binds each data source once, on the first call; Report must be set first, because the
    ''' categories come from it.
    ''' </summary>
    Public Sub LoadData() Implements I_EditControl.LoadData
        If repCat.DataSource Is Nothing Then
            repCat.DataSource = er.cats
        End If
        If tvwCat.DataSource Is Nothing Then
            tvwCat.DataSource = repCat
        End If
    End Sub

    Public ReadOnly Property WantSwitchReload() As Boolean Implements I_EditControl.WantSwitchReload
        Get
            Return False
        End Get
    End Property

    Public Sub SaveData() Implements I_EditControl.SaveData
    End Sub

#End Region

End Class
