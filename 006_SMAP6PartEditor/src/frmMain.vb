' Hosts the part editor window: an EditReport drives it through I_EditControl, and it shows that
' report's data on tabs for file properties, SMAP info, characteristics and part-type pages.
' Assigning Report hooks HeaderChanged to LoadData. SetMode then enables menu and toolbar actions
' by edit mode and removes tabs the part type lacks. UpdateView re-evaluates the controls that
' depend on the loaded SMAP data. Menu items and toolbar buttons share the x-prefixed helpers,
' which first select the tab their action works on. Closing with OK runs Validate, and form
' settings are saved under the "PartEditor" key.
Partial Friend Class frmMain
    Implements I_EditControl

    ''' <summary>
    ''' Replaced in the constructor by the designer text; LoadData builds the caption as this value
    ''' plus " - " plus the display path.
    ''' </summary>
    Private strFormCaption As String = "Standard Parts PartEditor"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.mnuMain.Name = "mnuMain"
        AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Load(lrMain)
        ' Read after InitializeComponent, so LoadData always appends the path to the designer
        ' caption rather than to an earlier path.
        strFormCaption = Me.Text

        Dim j As Integer
        ' Items are added in SupportedLanguages order, so a combo index equals a
        ' SupportedLanguages index; btnRemoveLang_Click depends on this.
        For j = 0 To CType(Base.Settings.SupportedLanguages, ArrayList).Count - 1
            cmbLanguage.Items.Add(Base.Utils.LangToString(Base.Settings.SupportedLanguages(j)))
        Next

        ' If the lookup throws, the first language is selected, or nothing when the list is empty.
        Try
            cmbLanguage.SelectedItem = Base.Utils.LangToString(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language)
        Catch ex As Exception
            If cmbLanguage.Items.Count > 0 Then cmbLanguage.SelectedIndex = 0
        End Try

        ' These two tabs are removed here and never added back in this class.
        tabMain.TabPages.Remove(tabDoc)
        tabMain.TabPages.Remove(tabPropItem)

        Base.FormSet.GetSet(Me, "PartEditor")

        ' The size after GetSet is kept because frmMain_Load calls GetFormLocation and then
        ' reapplies this size.
        fw = Me.Width
        fh = Me.Height

        ' Only the tab header height is scaled: height 20 with a ratio of 1.25 gives 25.
        If SMAP6.Base.Utils.BigFontsEnabled Then
            tabMain.ItemSize = New System.Drawing.Size(tabMain.ItemSize.Width, CInt(tabMain.ItemSize.Height * Base.Utils.GetScreenRatioY()))
        End If
    End Sub

    Dim fw As Integer
    Dim fh As Integer

    ''' <summary>
    ''' WithEvents makes the PropItemError and PropItemOK handlers attach to whatever report is
    ''' assigned.
    ''' </summary>
    Protected WithEvents er As EditReport
    ''' <summary>
    ''' Handlers compare this with &gt;=, which relies on the enum values rising with the level of
    ''' edit rights.
    ''' </summary>
    Dim em As EDIT_MODE

    Dim frmAbout As SMAP6.Controls.frmAbout
    Dim pHelp As SMAP6.Utilities.Help
    ''' <summary>
    ''' Free pixels needed beside the form before xLoadHelp docks the help window on that side.
    ''' </summary>
    Const minHelpSize As Integer = 250
    Friend frmHelp As HelpForm
    Private bCodeChange As Boolean = False

#Region "Public"

    ''' <summary>
    ''' The setter subscribes LoadData to HeaderChanged, so the caption and language selection
    ''' follow header changes.
    ''' </summary>
    Public Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return er
        End Get
        Set(ByVal Value As EditReport)
            er = Value
            AddHandler er.HeaderChanged, AddressOf LoadData
        End Set
    End Property

    Public Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        Try
            mnuPropSync.Enabled = em >= EDIT_MODE.EDIT_FILEPROPS
            mnuCat.Enabled = em >= EDIT_MODE.EDIT_ALL
            mnuAddCustom.Enabled = em >= EDIT_MODE.EDIT_FILEPROPS
            ' Delete and add-characteristic actions start disabled; selection events and
            ' UpdateView enable them later.
            mnuDeleteCustom.Enabled = False
            mnuAddChar.Enabled = False
            mnuDeleteChar.Enabled = False

            tlbPropSync.Enabled = em >= EDIT_MODE.EDIT_FILEPROPS
            tlbCat.Enabled = em >= EDIT_MODE.EDIT_ALL
            tlbAddCustom.Enabled = em >= EDIT_MODE.EDIT_FILEPROPS
            tlbDeleteCustom.Enabled = False
            tlbAddChar.Enabled = False
            tlbDeleteChar.Enabled = False
        Catch ex As Exception
        End Try

        ' Stored after the controls are set, for the selection handlers and UpdateView to read.
        Me.em = em

        ' Modes not listed here leave the current tab selected.
        Select Case em
            Case EDIT_MODE.READ_ONLY, EDIT_MODE.EDIT_FILEPROPS
                tabMain.SelectedTab = tabFile
            Case EDIT_MODE.EDIT_SMAP_NOCHAR, EDIT_MODE.EDIT_ALL
                tabMain.SelectedTab = tabSMAPInfo
        End Select
        ' Each tab is removed when its flag bit is missing from pt; for pt = PIPING alone, tabBC
        ' and tabFrameDesign go and tabPiping stays.
        If (pt And PART_TYPE.FASTENER_SYSTEM) <> PART_TYPE.FASTENER_SYSTEM Then
            If tabMain.TabPages.Contains(tabBC) Then tabMain.TabPages.Remove(tabBC)
        End If

        If (pt And PART_TYPE.PIPING) <> PART_TYPE.PIPING Then
            If tabMain.TabPages.Contains(tabPiping) Then tabMain.TabPages.Remove(tabPiping)
        End If

        If (pt And PART_TYPE.FRAME_PROFILE) <> PART_TYPE.FRAME_PROFILE Then
            If tabMain.TabPages.Contains(tabFrameDesign) Then tabMain.TabPages.Remove(tabFrameDesign)
        End If
    End Sub

    ''' <summary>
    ''' The language combo is always disabled here; it only shows the SMAP's language.
    ''' </summary>
    Private Sub UpdateView() Implements I_EditControl.UpdateView
        Me.Refresh()
        If Not (er Is Nothing) AndAlso Not (er.ss Is Nothing) Then
            cmbLanguage.Enabled = False
            cmbLanguage.SelectedItem = Base.Utils.LangToString(er.ss.nLangID)
            ' Removing a language needs EDIT_ALL or higher, a language other than the default, and
            ' a language the SMAP actually contains.
            btnRemoveLang.Enabled = (em >= EDIT_MODE.EDIT_ALL) And
                            (er.ss.nLangID <> Base.Settings.DefaultLanguage) _
                            And er.ss.HasLang(er.ss.nLangID)
            mnuVisNav.Enabled = (em >= EDIT_MODE.EDIT_CHARS)
            tlbVisNav.Enabled = (em >= EDIT_MODE.EDIT_CHARS)
            mnuAddChar.Enabled = (em >= EDIT_MODE.EDIT_CHARS)
            tlbAddChar.Enabled = (em >= EDIT_MODE.EDIT_CHARS)
            chkCheckVersion.Enabled = (em >= EDIT_MODE.EDIT_CHARS)
        Else
            cmbLanguage.Enabled = False
            cmbLanguage.SelectedIndex = -1
            btnRemoveLang.Enabled = False
            mnuVisNav.Enabled = False
            tlbVisNav.Enabled = False
            mnuAddChar.Enabled = False
            tlbAddChar.Enabled = False
            chkCheckVersion.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The interface overload does no checking and always passes.
    ''' </summary>
    Public Function Validate(ByVal val As PART_TYPE, ByVal lm As Base.LogMan) As Boolean Implements I_EditControl.Validate
        Return True
    End Function

    ''' <summary>
    ''' If the report is invalid, the user is asked. Any answer except No returns False, so the
    ''' close is cancelled and editing continues. No sets DialogResult to Cancel and returns True,
    ''' so the form closes without the OK result.
    ''' </summary>
    Public Function Validate() As Boolean
        If Not er.Validate Then
            If MsgBox(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("peInvalidData", "#<peInvalidData>"),
            MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Base.LogMan.strApp) <> MsgBoxResult.No Then
                Return False
            Else
                DialogResult = DialogResult.Cancel
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Dereferences er without a check, so Report must be set before this runs.
    ''' </summary>
    Public Sub LoadData() Implements I_EditControl.LoadData
        If Not (er.ss Is Nothing) Then
            cmbLanguage.SelectedItem = Base.Utils.LangToString(er.ss.nLangID)
        End If

        Me.Text = strFormCaption + " - " + er.strDisplayPath
    End Sub

    Public ReadOnly Property WantSwitchReload() As Boolean Implements I_EditControl.WantSwitchReload
        Get
            Return False
        End Get
    End Property

    Public Sub SaveData() Implements I_EditControl.SaveData

    End Sub

#End Region

#Region "Private utility"

    Private Sub xAddCustom()
        tabMain.SelectedTab = tabFile
        fxgFileProps.AddCustom()
    End Sub

    Private Sub xDelCustom()
        tabMain.SelectedTab = tabFile
        fxgFileProps.DelCustom()
    End Sub

    Private Sub xAddChar()
        tabMain.SelectedTab = tabSMAPInfo
        fxgChars.AddChar()
    End Sub

    Private Sub xDelChar()
        tabMain.SelectedTab = tabSMAPInfo
        fxgChars.DelChar()
    End Sub

    Private Sub xSelectCat()
        tabMain.SelectedTab = tabSMAPInfo
        ctrEditHeader.SelectCat()
    End Sub

    Private Sub xSelectVisNav()
        tabMain.SelectedTab = tabSMAPInfo
        ctrEditHeader.SelectVisNav()
    End Sub

    Private Sub xAbout()
        Try
            If frmAbout Is Nothing Then
                frmAbout = New SMAP6.Controls.frmAbout(Me.Icon, "", "PartEditor", "", PartEditorApp.lic)
            End If
            frmAbout.ShowDialog()
        Catch ex As Exception
            Base.SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub xHelp()
        Try
            If pHelp Is Nothing Then
                pHelp = New SMAP6.Utilities.Help(SMAP6.Utilities.Help.PROJECT_ID.PART_EDITOR)
            End If
            pHelp.ShowHelp(Me)
        Catch ex As Exception
            Base.SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub xPropSync()
        Try
            tabMain.SelectedTab = tabFile
            er.SyncFileProps()
        Catch ex As Exception
            Base.SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With bUpdateOnly, only a window that already exists and is visible gets the new picture; the
    ''' window is never created or shown again.
    ''' </summary>
    Friend Sub xLoadHelp(ByVal pname As String, ByVal bUpdateOnly As Boolean, ByVal desc As String)
        Try
            If frmHelp Is Nothing Then
                If bUpdateOnly Then Exit Sub
                frmHelp = New HelpForm()
                frmHelp.Owner = Me
            Else
                If frmHelp.Visible Then
                    frmHelp.Activate()
                ElseIf bUpdateOnly Then
                    Exit Sub
                End If
            End If

            frmHelp.LoadPic(pname, desc)
            frmHelp.Visible = True

            ' Placement is tried on the right, then the left, then below. If the form is not in
            ' Normal state, or no side has room, the help window keeps its last position. Example:
            ' screen width 1920 and Me.Right 1600 gives 1600 < 1670, so the window docks at Left
            ' 1601.
            If Me.WindowState = FormWindowState.Normal Then
                If Me.Right < Screen.PrimaryScreen.Bounds.Width - minHelpSize Then
                    frmHelp.Top = Me.Top
                    frmHelp.Left = Me.Right + 1
                ElseIf Me.Left > minHelpSize Then
                    frmHelp.Top = Me.Top
                    frmHelp.Left = Me.Left - frmHelp.Width
                ElseIf Me.Bottom < Screen.PrimaryScreen.Bounds.Height - minHelpSize Then
                    frmHelp.Top = Me.Bottom + 1
                    frmHelp.Left = Me.Left
                End If
            End If

            ' Help stays above other windows, and the main form is then activated so it keeps
            ' keyboard focus.
            frmHelp.TopLevel = True
            frmHelp.TopMost = True

            Me.Activate()

        Catch ex As Exception
            Base.SharedLogBase.Log(ex)
        End Try
    End Sub
#End Region

#Region "Event handlers"

    Private Sub frmMain_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        If Not frmHelp Is Nothing Then
            If frmHelp.Visible Then
                frmHelp.BringToFront()
            End If
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' GetFormLocation runs first; the size kept in the constructor is then applied on top of
        ' it.
        Base.FormSet.GetFormLocation(Me, "PartEditor")
        Me.Height = fh
        Me.Width = fw

        ' Selects the first part-type tab in this order: piping, fastener system, frame profile.
        ' ANY selects none of them.
        If er.ptype <> PART_TYPE.ANY Then
            If (er.ptype And PART_TYPE.PIPING) = PART_TYPE.PIPING Then
                tabMain.SelectedTab = tabPiping
            ElseIf (er.ptype And PART_TYPE.FASTENER_SYSTEM) = PART_TYPE.FASTENER_SYSTEM Then
                tabMain.SelectedTab = tabBC
            ElseIf (er.ptype And PART_TYPE.FRAME_PROFILE) = PART_TYPE.FRAME_PROFILE Then
                tabMain.SelectedTab = tabFrameDesign
            End If
        End If

    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Only an OK close is validated; settings are saved only when the close is not cancelled.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            If Not Validate() Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        Base.FormSet.SaveSet(Me, "PartEditor")
    End Sub

    Private Sub frmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If er Is Nothing Then Exit Sub
        er.UpdateView()
    End Sub

    ''' <summary>
    ''' Tells the report which tab is now active by its control name, refreshes the view, and hides
    ''' the help window.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        If er Is Nothing Then Exit Sub
        er.Switch(tabMain.SelectedTab.Name)

        er.UpdateView()
        If Not frmHelp Is Nothing Then
            frmHelp.Hide()
        End If
    End Sub

    Private Sub tlbMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbMain.ButtonClick
        Try
            ' Cases follow button positions in tlbMain; indices 1, 4 and 7 run nothing, and any
            ' exception is discarded.
            Select Case tlbMain.Buttons.IndexOf(e.Button)
                Case 0 : xPropSync()
                Case 2 : xAddCustom()
                Case 3 : xDelCustom()
                Case 5 : xAddChar()
                Case 6 : xDelChar()
                Case 8 : xSelectCat()
                Case 9 : xSelectVisNav()
            End Select
        Catch
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        xAbout()
    End Sub

    Private Sub mnuSubHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubHelp.Click
        xHelp()
    End Sub

    Private Sub mnuSelectCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCat.Click
        xSelectCat()
    End Sub

    Private Sub mnuDeleteCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteCustom.Click
        xDelCustom()
    End Sub

    Private Sub mnuAddCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddCustom.Click
        xAddCustom()
    End Sub

    Private Sub mnuAddChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddChar.Click
        xAddChar()
    End Sub

    Private Sub mnuDeleteChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteChar.Click
        xDelChar()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuVisNav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVisNav.Click
        xSelectVisNav()
    End Sub

    Private Sub mnuPropSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPropSync.Click
        xPropSync()
    End Sub

    Private Sub fxgChars_CharSelected(ByVal pi As Document.PropItem) Handles fxgChars.CharSelected
        ' Delete is enabled only with at least EDIT_CHARS rights, a selected item and one or more
        ' characteristic items.
        Dim bEnable As Boolean = (em >= EDIT_MODE.EDIT_CHARS) AndAlso (Not pi Is Nothing) AndAlso (er.colCharItems.Count > 0)

        mnuDeleteChar.Enabled = bEnable
        tlbDeleteChar.Enabled = bEnable
    End Sub

    Private Sub fxgFileProps_FilePropSelected(ByVal nPropClass As Base.PROP_CLASS) Handles fxgFileProps.FilePropSelected
        ' Only custom properties can be deleted, and only in EDIT_FILEPROPS mode or higher.
        Dim bEnable As Boolean = (em >= EDIT_MODE.EDIT_FILEPROPS) And (nPropClass = Base.PROP_CLASS.CUSTOM_PROPERTIES)
        mnuDeleteCustom.Enabled = bEnable
        tlbDeleteCustom.Enabled = bEnable
    End Sub
    Private Sub cmbLanguage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLanguage.SelectedIndexChanged

    End Sub

    Private Sub btnRemoveLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveLang.Click

        If er.ss Is Nothing Then Exit Sub

        Try
            ' The combo index is used as a SupportedLanguages index, matching the order filled in
            ' the constructor. After removal, the SMAP is reloaded in the default language and the
            ' view refreshed.
            Dim lang As AlleVia.Common.Language = Base.Settings.SupportedLanguages.Item(cmbLanguage.SelectedIndex)
            If MsgBox(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("peConfirmRemoveLang", "#<peConfirmRemoveLang>"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Base.LogMan.strApp) = MsgBoxResult.Yes Then
                er.ss.parent.RemoveLang(lang)
                er.LoadSmap(Base.Settings.DefaultLanguage)
                UpdateView()
            End If
        Catch ex As Exception
            Base.SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub er_PropItemError(ByVal str As String) Handles er.PropItemError
        ' The report's error text is shown as a tooltip on the characteristics grid; PropItemOK
        ' clears it.
        ttpMain.SetToolTip(fxgChars, str.Trim)
    End Sub

    Private Sub er_PropItemOK() Handles er.PropItemOK
        ttpMain.SetToolTip(fxgChars, Nothing)
    End Sub

    ''' <summary>
    ''' Each WantFocus event brings its own control's tab to the front and repaints the form.
    ''' </summary>
    Private Sub ctrEditHeader_WantFocus() Handles ctrEditHeader.WantFocus
        tabMain.SelectedTab = tabSMAPInfo
        Me.Refresh()
    End Sub

    Private Sub ctrPiping_WantFocus() Handles ctrPiping.WantFocus
        tabMain.SelectedTab = tabPiping
        Me.Refresh()
    End Sub

    Private Sub ctrBC_WantFocus() Handles ctrBC.WantFocus
        tabMain.SelectedTab = tabBC
        Me.Refresh()
    End Sub
#End Region


End Class
