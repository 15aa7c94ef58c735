' Lets the user place the edited stream in a visual navigation category tree and pick that
' category's image, through a modal dialog. SelectCat calls LoadData to fill the fields from the
' shared EditReport (er). It then positions the tree control near the current category and shows
' the form, returning whether OK was pressed. Selecting a node fills the parent text box, whose
' change handler proposes an end segment, and the VNC property joins the two. On OK the header
' category and image are written back, user nodes are saved and the report is notified. Report
' must be assigned before LoadData runs, since er is read directly.
Imports SMAP6.Base
Imports SMAP6.Document

Partial Public Class frmVisNav
    Implements I_EditControl
    Private m_parent As System.Windows.Forms.Form

    ''' <summary>
    ''' Created only by the constructor that takes a parent form; it serves as the data source for
    ''' the tree control.
    ''' </summary>
    Private repVisNav As EditVisNavReport
    Public Sub New()
        MyBase.New()
        em = EDIT_MODE.EDIT_SMAP_NOCHAR
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
    Public Sub New(ByVal parent As System.Windows.Forms.Form)
        MyBase.New()
        em = EDIT_MODE.EDIT_SMAP_NOCHAR
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_parent = parent
        ' Keeps the dialog above a parent that is itself topmost.
        If Not parent Is Nothing Then Me.TopMost = parent.TopMost

        repVisNav = New EditVisNavReport()
        ' Restores saved form settings under the "PartEditor" key, the same key used by the Load
        ' and Closing handlers.
        Base.FormSet.GetSet(Me, "PartEditor")
    End Sub

    Public Function SelectCat() As Boolean
        ' Failures while preselecting the tree are swallowed so the dialog still opens.
        Try
            LoadData()
            Dim sh As StreamHeader = er.ss.SH
            Dim VNCParent As String = VisNavHelper.GetNodeParent(sh.strVisNavCat)
            Dim VNR As VisNavSet.VisualNodeRow = Me.repVisNav.GetNodeRowByVNC(VNCParent)
            ' If the parent node is not in the report, the tree falls back to showing the level
            ' above it, so the user starts near the old position.
            If VNR Is Nothing Then
                If Len(VNCParent) > 0 Then
                    ctrVisNav.CurrentLevelVNC = VisNavHelper.GetNodeParent(VNCParent)
                    ctrVisNav.Rebind()
                End If
            Else
                ctrVisNav.SelectedVisualNode = VNR
            End If
            sh = Nothing
        Catch ex As Exception

        End Try
        Try
            ' Returns True only when btnOK set DialogResult to OK; after a logged exception the
            ' function returns the Boolean default, False.
            Return (Me.ShowDialog(Me.Parent) = Windows.Forms.DialogResult.OK)
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Function

    Public Sub LoadData() Implements I_EditControl.LoadData

        ' Data sources are bound only once, so repeated LoadData calls keep the existing bindings.
        If repVisNav.DataSource Is Nothing Then
            repVisNav.DataSource = er.cats
        End If
        If ctrVisNav.DataSource Is Nothing Then
            ctrVisNav.DataSource = repVisNav
        End If
        If Not er.ss Is Nothing Then
            With er.ss
                Me.txtCatSpec.Text = .LH.strEndCat

                Me.txtVisNavCatParent.Text = VisNavHelper.GetNodeParent(.SH.strVisNavCat)
                Me.txtVisNavCatEnd.Text = VisNavHelper.GetNodeEnd(.SH.strVisNavCat)
                Dim strPreview As String = VisNavHelper.FindNodeImagePath(.SH.strVisNavCat, False)

                ' When no image is found for the current category, a preview extracted from the
                ' edited file is used instead.
                If strPreview Is Nothing Then
                    Me.txtEndImage.Text = GetExtractPreview()
                Else
                    Me.txtEndImage.Text = strPreview
                End If
                LoadImage()
            End With
        End If
    End Sub

    Protected er As EditReport
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return er
        End Get
        Set(ByVal Value As EditReport)
            er = Value
        End Set
    End Property

    Public em As EDIT_MODE
    Public Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        Me.em = em
    End Sub

    ''' <summary>
    ''' Saving is done in btnOK_Click rather than here.
    ''' </summary>
    Public Sub SaveData() Implements I_EditControl.SaveData

    End Sub

    Public Sub UpdateView() Implements I_EditControl.UpdateView

    End Sub

    Public Overloads Function Validate(ByVal val As PART_TYPE, ByVal lm As Base.LogMan) As Boolean Implements I_EditControl.Validate
        Return True
    End Function

    Public ReadOnly Property WantSwitchReload() As Boolean Implements I_EditControl.WantSwitchReload
        Get
            Return False
        End Get
    End Property

    Private Sub OnChangeImage()
        Dim strThumb As String = VisNavHelper.BrowseForVisNavImage(Me.txtEndImage.Text, Me)
        If Len(strThumb) > 0 Then
            Me.txtEndImage.Text = strThumb
            LoadImage()
        End If
    End Sub

    ''' <summary>
    ''' The end segment (evc) must be a valid user node. If a user node with the combined VNC
    ''' already exists, the user must confirm reusing it, and choosing Cancel returns False.
    ''' </summary>
    Private Function CheckEnd(ByVal evc As String) As Boolean
        If Not Base.VisNavHelper.IsValidVNC(evc) OrElse Not Base.VisNavHelper.IsUserNode(evc) Then
            MsgBox(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("peInvalidUserNode", "#<peInvalidUserNode>"), MsgBoxStyle.Exclamation, LogMan.strApp)
            Return False
        Else
            If repVisNav.UserNodeExists(Me.VNC) Then
                If MsgBox(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("peUserNodeAlreadyExist", "#<peUserNodeAlreadyExist>"), MsgBoxStyle.OkCancel + MsgBoxStyle.Question, LogMan.strApp) <> MsgBoxResult.Ok Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles btnOK.Click
        With er.ss
            ' The category is checked and replaced only when the combined VNC differs from the
            ' stored one. The image change applies in either case, and if it fails the dialog
            ' stays open without saving nodes.
            If .SH.strVisNavCat <> VNC Then
                If Not CheckEnd(Me.txtVisNavCatEnd.Text) Then Exit Sub
                .SH.strVisNavCat = VNC
            End If
            If Not VisNavHelper.ChangeImage(Me.txtEndImage.Text, .SH.strVisNavCat, False) Then Exit Sub

        End With
        repVisNav.SaveAllUserNodes()
        ' Setting DialogResult ends the modal ShowDialog call in SelectCat with OK.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        ' Listeners are told about the header change only after the dialog has been hidden.
        er.OnHeaderChanged()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Base.FormSet.GetFormLocation(Me, "PartEditor")
        Me.ctrVisNav.Focus()
    End Sub

    Private Sub frmCategory_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Base.FormSet.SaveSet(Me, "PartEditor")
    End Sub

    Private Sub btnEndImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEndImage.Click
        OnChangeImage()
    End Sub

    Private Sub ctrVisNav_SelectedVisualNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrVisNav.SelectedVisualNodeChanged
        Me.txtVisNavCatParent.Text = ctrVisNav.SelectedNodeVNC
        ' OK stays disabled while no node is selected.
        Me.btnOK.Enabled = Not (ctrVisNav.SelectedVisualNode Is Nothing)
    End Sub

    Private Sub txtVisNavCatParent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVisNavCatParent.TextChanged
        ' If the chosen parent matches the stored category's parent, the original end segment is
        ' restored. Otherwise a new end user node name is proposed for that parent.
        If Base.VisNavHelper.GetNodeParent(er.ss.SH.strVisNavCat) = Me.txtVisNavCatParent.Text Then
            Me.txtVisNavCatEnd.Text = Base.VisNavHelper.GetNodeEnd(er.ss.SH.strVisNavCat)
        Else
            Me.txtVisNavCatEnd.Text = Base.VisNavHelper.NewEndUserNode(Me.txtVisNavCatParent.Text)
        End If
    End Sub

    ''' <summary>
    ''' The previous bitmap is disposed before a new one is loaded so its resources are released;
    ''' errors while disposing are ignored.
    ''' </summary>
    Private Sub DisposeImage()
        If pbxEndCat.Image IsNot Nothing Then
            Try
                pbxEndCat.Image.Dispose()
                pbxEndCat.Image = Nothing
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub LoadImage()
        DisposeImage()
        ' Falls back to the template image when the typed path does not exist.
        If FileServer.FileExists(txtEndImage.Text) Then
            Me.pbxEndCat.Image = FileServer.ReadBitmap(txtEndImage.Text)
        Else
            Me.pbxEndCat.Image = FileServer.ReadBitmap(VisNavHelper.ImageTemplatePath)
        End If
    End Sub
    ''' <summary>
    ''' Extracts a preview of er.strFilePath and writes it to the fixed temp file VisNavPreview.png,
    ''' which each call overwrites, then returns that path. The bitmap is disposed once written
    ''' because only the path is kept. On any failure the template image path is returned.
    ''' </summary>
    Protected Overridable Function GetExtractPreview() As String
        Dim bmpPreview As Bitmap = Nothing
        Try
            bmpPreview = utils.ExtractPreview(Me.er.strFilePath, 0, 0)
            Dim strGen As String = Base.FileServer.BuildPath(FileServer.GetTempDirectory, "VisNavPreview.png")
            Base.FileServer.WriteBitmap(bmpPreview, strGen, System.Drawing.Imaging.ImageFormat.Png)
            bmpPreview.Dispose()
            Return strGen
        Catch ex As Exception
            If bmpPreview IsNot Nothing Then bmpPreview.Dispose()
            Return VisNavHelper.ImageTemplatePath
        End Try
    End Function
    ''' <summary>
    ''' Double-clicking the picture replaces the chosen image with a freshly extracted preview.
    ''' </summary>
    Private Sub pbxEndCat_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxEndCat.DoubleClick
        Try
            Me.txtEndImage.Text = GetExtractPreview()
            LoadImage()
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins parent and end with a dot, for example "A.B" and "C" give "A.B.C". With an empty
    ''' parent the result is just the end text, "C".
    ''' </summary>
    Public ReadOnly Property VNC() As String
        Get
            VNC = txtVisNavCatParent.Text
            If Len(VNC) > 0 Then VNC += "."
            VNC += txtVisNavCatEnd.Text
        End Get
    End Property
End Class
