' A user control that shows and edits the header of the stream held by an EditReport: part name,
' file name, priority, version, date, preview code, category and visual navigation category.
' Assigning Report subscribes LoadData to the report's HeaderChanged event, so the fields refill
' whenever the header changes. The same report is also handed to the category and VisNav helper
' forms. SetMode decides from the edit mode, and from whether a category path exists, which fields
' are editable, and the Leave and change handlers write edits straight back into er.ss. Before a
' save, Validate fills default-language gaps from the stream's language, assigns GUIDs and runs
' the report's checks; SaveData then only delegates to the two helper forms.
Imports System.Windows
Imports System.Drawing
Imports SMAP6.Base
Imports SMAP6.Document
Imports AlleVia.Common
Imports SMAP6.GUIDS
Imports SMAP6.Base.DB

''' <summary>
''' Provides facilities to edit smapstream-header information.
''' </summary>
''' <remarks></remarks>
Partial Public Class ctrEditStreamHeader
    Inherits System.Windows.Forms.UserControl
    Implements I_EditControl
    ''' <summary>
    ''' Loads the localized strings for the control and creates both helper forms before anything
    ''' else, because the Report setter and LoadData use those forms.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Singleton(Of LRS).Instance.Load(lrEditStreamHeader)

        Me.frmCat = New frmCategory(Me.FindForm)
        Me.frmVisNavCat = New frmVisNav(Me.FindForm)
        ' Fills exactly ten priority entries, where combo index i-1 stands for priority i;
        ' LoadData and cmbPriority_SelectedIndexChanged rely on this offset of one (priority 3 is
        ' index 2). If PriorityDisp.PriorityStr throws, the entry falls back to the localized word
        ' for priority followed by the number.
        For i As Integer = 1 To 10
            Try
                Me.cmbPriority.Items.Add(PriorityDisp.PriorityStr(i))
            Catch ex As Exception
                Me.cmbPriority.Items.Add(Singleton(Of LRS).Instance("strPriority", "#<strPriority>") & " " & CStr(i))
            End Try
        Next
    End Sub

#Region "Controls"
#Region "private Data"
    ''' <summary>
    ''' The report being edited, which stays Nothing until Report is assigned. It is declared
    ''' WithEvents so that er_RejectChanges receives its RejectChanges event.
    ''' </summary>
    Protected WithEvents er As EditReport
#End Region
#Region "Public props"

    ''' <summary>
    ''' The setter dereferences the new value, so assigning Nothing throws. The helper forms must
    ''' already exist here, which the constructor guarantees.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility( _
         System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public Overridable Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return er
        End Get
        Set(ByVal Value As EditReport)
            er = Value
            AddHandler er.HeaderChanged, AddressOf LoadData
            frmCat.Report = er
            frmVisNavCat.Report = er

        End Set
    End Property


#End Region
#Region "Public Methods"

    ''' <summary>
    ''' With no stream, shows placeholder category texts, clears the header fields and puts the date
    ''' to now. With a stream, copies its header values into the controls. In both cases it then
    ''' rebuilds the category dictionary in the right language and reloads both helper forms.
    ''' </summary>
    Private Sub LoadData() Implements I_EditControl.LoadData
        If er.ss Is Nothing Then
            txtVisNav.Text = Singleton(Of LRS).Instance("peNoActualCategory", "#<peNoActualCategory>")
            txtCategory.Text = Singleton(Of LRS).Instance("peNoActualCategory", "#<peNoActualCategory>")
            txtPartName.Text = ""
            txtFileName.Text = ""
            cmbPriority.SelectedIndex = 0
            txtVersion.Text = ""
            dtpDate.Value = Now
            ttpEdit.SetToolTip(txtCategory, "")
            txtPreviewCode.Text = ""
        Else
            With er.ss
                txtPartName.Text = .LD.strPartName
                txtFileName.Text = .LD.strPartFileName
                ' nPriority is 1-based. A value outside 1..10 gives an index outside the ten
                ' entries, and setting SelectedIndex then throws ArgumentOutOfRangeException.
                cmbPriority.SelectedIndex = .SD.nPriority - 1
                txtVersion.Text = .SH.strPartVersion
                dtpDate.Value = .SH.dtPartDate
                ' If the VisNav code check itself throws, the raw code is shown instead of the
                ' path. The tooltip always carries the raw code.
                Try
                    If VisNavHelper.IsValidVNC(.SH.strVisNavCat) Then
                        txtVisNav.Text = .LH.strVisNavPath
                    Else
                        txtVisNav.Text = Singleton(Of LRS).Instance("peNoActualCategory", "#<peNoActualCategory>")
                    End If

                Catch ex As Exception
                    txtVisNav.Text = .SH.strVisNavCat
                End Try
                Me.ttpEdit.SetToolTip(txtVisNav, .SH.strVisNavCat)
                ' Falls back to the default language's category path when the stream's current
                ' language has none.
                If Len(.LH.strCatPath) > 0 Then
                    txtCategory.Text = .LH.strCatPath
                Else
                    txtCategory.Text = .LH(Settings.DefaultLanguage).strCatPath
                End If
                Me.ttpEdit.SetToolTip(txtCategory, .LH.strCatSpec)
                txtPreviewCode.Text = .SH.strPreviewCode
            End With
        End If
        ' er.cats is replaced on every load, so the checks below see a fresh dictionary.
        ' Categories are loaded in the default language when there is no stream, and in the
        ' stream's language otherwise.
        er.cats = New CatDict
        If er.ss Is Nothing Then
            If er.cats.LoadedLang = Language.Empty Then
                er.cats.Clear()
                er.cats.DB_Load()
            End If
        ElseIf er.cats.LoadedLang <> er.ss.nLangID Then
            er.cats.Clear()
            er.cats.DB_Load(er.ss.nLangID)
        End If
        Me.frmCat.LoadData()
        Me.frmVisNavCat.LoadData()
    End Sub
    ''' <summary>
    ''' Always False.
    ''' </summary>
    Public ReadOnly Property WantSwitchReload() As Boolean _
        Implements I_EditControl.WantSwitchReload
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The last mode given to SetMode. Validate, txtVersion_Leave, txtFileName_DoubleClick and
    ''' txtPreviewCode_TextChanged read it, and it holds the enum's zero value until SetMode first
    ''' runs.
    ''' </summary>
    Private em As EDIT_MODE
    ''' <summary>
    ''' Modes are compared by order, so a higher mode unlocks more. bCatOK is True only when a
    ''' report with a stream has a non-empty category path. For example, in EDIT_SMAP_CHAR_LD with
    ''' no category yet, name, version, priority and date stay locked, but the category button is
    ''' enabled so the category can be chosen first.
    ''' </summary>
    Public Overridable Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        Dim bCatOK As Boolean
        If er Is Nothing Then
            bCatOK = False
        ElseIf er.ss Is Nothing Then
            bCatOK = False
        ElseIf Len(er.ss.LH().strCatPath) < 1 Then
            bCatOK = False
        Else
            bCatOK = True
        End If
        Me.txtPartName.ReadOnly = Not (em >= EDIT_MODE.EDIT_SMAP_CHAR_LD And bCatOK)
        Me.txtVersion.ReadOnly = Not (em >= EDIT_MODE.EDIT_SMAP_CHAR_LD And bCatOK)
        Me.cmbPriority.Enabled = (em >= EDIT_MODE.EDIT_SMAP_CHAR_LD) And bCatOK
        Me.dtpDate.Enabled = (em >= EDIT_MODE.EDIT_SMAP_CHAR_LD) And bCatOK
        Me.btnVisNav.Enabled = (em >= EDIT_MODE.EDIT_SMAP_NOCHAR) And bCatOK
        Me.btnSelectCat.Enabled = (em >= EDIT_MODE.EDIT_SMAP_CHAR_LD)

        ' The preview code opens from EDIT_SMAP_NOCHAR upward, independent of the category. Its
        ' button also needs some text to act on.
        Me.txtPreviewCode.ReadOnly = (em < EDIT_MODE.EDIT_SMAP_NOCHAR)
        Me.btnPreviewCode.Enabled = (em >= EDIT_MODE.EDIT_SMAP_NOCHAR) And txtPreviewCode.TextLength > 0

        If Not er Is Nothing Then
            frmCat.SetMode(em, er.ptype)
            Me.frmVisNavCat.SetMode(em, er.ptype)
        End If
        ' The parameter shadows the field, hence Me.em.
        Me.em = em
    End Sub
    ''' <summary>
    ''' To adapt for split etc.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateView() Implements I_EditControl.UpdateView
        ' Splits the file-name width into three equal columns, leaving room for the left margin.
        ' Example: Width 600 and Left 12 give w = (600 - 24) \ 3 = 192, and the date picker's Left
        ' becomes 12 + 600 - 192 = 420, right-aligned with the file name.
        Dim w As Integer = Me.txtFileName.Width
        w = (w - 2 * Me.txtFileName.Left) \ 3
        Me.txtVersion.Width = w
        Me.cmbPriority.Width = w
        Me.dtpDate.Width = w
        Me.txtPreviewCode.Width = w - Me.btnPreviewCode.Width

        'Part Information:Version,Priority, Date
        dtpDate.Left = Me.txtFileName.Left + Me.txtFileName.Width - w
        cmbPriority.Left = Me.txtVersion.Left + w + Me.txtFileName.Left
        Me.txtPreviewCode.Left = Me.dtpDate.Left
        Me.lblDate.Left = Me.dtpDate.Left
        Me.lblPriority.Left = cmbPriority.Left
        Me.lblPreviewCode.Left = Me.txtPreviewCode.Left

        ' Stretches the VisNav box so that the box plus its button end at the priority combo's
        ' right edge.
        Me.txtVisNav.Width = cmbPriority.Right - btnVisNav.Width - txtVisNav.Left
        Me.btnVisNav.Left = cmbPriority.Right - btnVisNav.Width

        frmCat.UpdateView()
        Me.frmVisNavCat.UpdateView()
    End Sub
    Public Event WantFocus()

    ''' <summary>
    ''' Stops at the first failing step, raising WantFocus and returning False. Checks are logged to
    ''' lm, but a missing property name is logged to the shared log. er must be set before this is
    ''' called. When val has the SMAP flag and there is no stream, validation fails at once.
    ''' </summary>
    Public Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean Implements I_EditControl.Validate
        Dim f As Boolean = True
        If (val And PART_TYPE.SMAP) <> 0 AndAlso er.ss Is Nothing Then
            RaiseEvent WantFocus()
            lm.Log(Singleton(Of LRS).Instance("peNoSMAPInfo", "#<peNoSMAPInfo>"))
            Return False
        End If
        If Not er.ss Is Nothing Then
            ' Pending characteristic edits are saved first so the checks below see them.
            er.SaveChars()
            Dim DefLang As Language = Settings.DefaultLanguage
            Dim SmapLang As Language = er.ss.nLangID

            ' The shared log is filtered to the stream's language for the rest of validation.
            Base.SharedLogBase.lm.FilterLang = SmapLang
            ' For a stream in a non-default language, an empty default-language part name or file
            ' name is copied from the stream's language.
            If SmapLang <> DefLang Then
                With er.ss.LD(DefLang)
                    If .strPartName.Length = 0 Then
                        .strPartName = er.ss.LD.strPartName
                    End If

                    If .strPartFileName.Length = 0 Then
                        .strPartFileName = er.ss.LD.strPartFileName
                    End If
                End With
                ' From EDIT_SMAP_NOCHAR upward, every property must already be named in the
                ' stream's language. Otherwise pm.Check reports the gap and validation fails.
                If Me.em >= EDIT_MODE.EDIT_SMAP_NOCHAR Then
                    With er.ss.si.pm
                        For i As Integer = 0 To .nPropSum - 1
                            If Len(.strName(SmapLang, i)) = 0 Then
                                er.pm.Check(Base.SharedLogBase.lm)
                                RaiseEvent WantFocus()
                                Return False
                            End If
                        Next
                    End With

                    ' GUIDs are assigned while the shared log is swapped for a silent EmptyLogMan.
                    ' The Finally restores the previous log even on an exception or an early
                    ' return.
                    Dim lmPrev As LogMan = SharedLogBase.lm
                    Try
                        SharedLogBase.lm = New EmptyLogMan(False)
                        DataGuide.dg.AssignGUIDs(er.ss.si)
                    Catch ex As Exception
                        RaiseEvent WantFocus()
                        lm.Log(ex)
                        Return False
                    Finally
                        SharedLogBase.lm = lmPrev
                    End Try
                    With er.ss.si.pm
                        Dim n As Integer
                        ' For each property lacking a default-language name, the definition is
                        ' looked up by class and GUID in DBCache, then in DefCharSet. If found,
                        ' both language names are read from the definition by switching its Lang,
                        ' and Lang is then reset to the UI language. If not found, or if anything
                        ' throws, the stream-language name is copied instead.
                        For i As Integer = 0 To .nPropSum - 1
                            Try
                                n = 0
                                Try
                                    n = Len(.strName(DefLang, i))
                                Catch
                                End Try

                                If n = 0 Then
                                    Dim pd As New PropDef
                                    pd.SmapType = .nPropClass(i)
                                    pd.GUIDProp = .guidProp(i)
                                    pd.ID = DBCache.Properties.Find(pd)
                                    If pd.ID > 0 Then
                                        pd = DBCache.Properties(pd.ID)
                                    Else
                                        pd = DefCharSet.GetProp(pd.GUIDProp)
                                    End If
                                    If pd Is Nothing Then
                                        .strName(DefLang, i) = .strName(SmapLang, i)
                                    Else
                                        pd.Lang = SmapLang
                                        .strName(SmapLang, i) = pd.Name
                                        pd.Lang = DefLang
                                        .strName(DefLang, i) = pd.Name
                                        pd.Lang = Singleton(Of LRS).Instance.Language
                                    End If
                                End If


                            Catch ex As Exception
                                .strName(DefLang, i) = .strName(SmapLang, i)
                            End Try
                        Next

                    End With

                End If

            End If
            ' For each language of the stream with an empty category spec, the spec is set to the
            ' last level of that language's category path.
            For Each lang As Language In er.ss.si.Langs
                With er.ss.LH(lang)
                    If Len(.strCatSpec) < 1 Then
                        .strCatSpec = .getCatLevels(.getCatLevelSum - 1)
                    End If
                End With
            Next
            ' Property checks run before the stream checks, and each logs to lm.
            If er.pm.Check(lm) = False Then
                RaiseEvent WantFocus()
                Return False
            End If
            If er.ss.Check(lm) = False Then
                RaiseEvent WantFocus()
                Return False
            End If
            ' Reads as (NOCHAR or higher, OrElse CHAR_LD or higher with an empty part GUID) And
            ' stream in the default language. Only then are GUIDs assigned, with the same
            ' silent-log swap as above.
            If (em >= EDIT_MODE.EDIT_SMAP_NOCHAR OrElse (em >= EDIT_MODE.EDIT_SMAP_CHAR_LD And [Global].IsEmptyGuid(er.ss.SD.guidPart))) And (SmapLang = DefLang) Then
                Dim lmPrev As LogMan = SharedLogBase.lm
                Try
                    SharedLogBase.lm = New EmptyLogMan(False)
                    DataGuide.dg.AssignGUIDs(er.ss.si)
                Catch ex As Exception
                    RaiseEvent WantFocus()
                    lm.Log(ex)
                    Return False
                Finally
                    SharedLogBase.lm = lmPrev
                End Try
            End If
        End If
        ' f is never changed, so reaching this line means success.
        Return f

    End Function

    ''' <summary>
    ''' Header fields are already written by the change handlers, so only the helper forms need
    ''' saving.
    ''' </summary>
    Public Sub SaveData() Implements I_EditControl.SaveData
        Me.frmCat.SaveData()
        Me.frmVisNavCat.SaveData()
    End Sub
#End Region

#Region "Category"
    Private frmCat As frmCategory
    Private frmVisNavCat As frmVisNav

    ''' <summary>
    ''' Gives the category box focus, then refreshes the report's view only when the helper form
    ''' reports a selection. Exceptions are logged, not thrown.
    ''' </summary>
    Public Sub SelectCat()
        Try
            Me.txtCategory.Focus()
            If frmCat.SelectCat Then
                er.UpdateView()
            End If
        Catch ex As Exception
            SharedLogBase.Log(ex)

        End Try
    End Sub
    Public Sub SelectVisNav()
        Try
            Me.txtVisNav.Focus()
            If frmVisNavCat.SelectCat Then
                er.UpdateView()
            End If
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub
    Private Sub btnSelectCat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectCat.Click
        SelectCat()
    End Sub
#End Region
#Region "Head Controls"
    ''' <summary>
    ''' Like the other head handlers, does nothing while the field is locked or there is no stream.
    ''' </summary>
    Private Sub txtPartName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPartName.Leave
        If txtPartName.ReadOnly Then Exit Sub
        If er Is Nothing Then Exit Sub
        If er.ss Is Nothing Then Exit Sub
        Try
            er.ss.LD.strPartName = txtPartName.Text
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Also fires when LoadData sets the index; that writes back the same priority, because index +
    ''' 1 restores nPriority.
    ''' </summary>
    Private Sub cmbPriority_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPriority.SelectedIndexChanged
        If Not cmbPriority.Enabled Then Exit Sub
        If er Is Nothing Then Exit Sub
        If er.ss Is Nothing Then Exit Sub
        Try
            er.ss.SD.nPriority = cmbPriority.SelectedIndex + 1
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Invalid text is logged and the stored version restored. A first version is simply stored,
    ''' and the report switches to EDIT_ALL. An equal version only refreshes the view. A changed
    ''' version needs confirmation below EDIT_SMAP_NOCHAR, and is then looked up by the trimmed
    ''' default-language branch path and its integer form.
    ''' </summary>
    Private Sub txtVersion_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVersion.Leave
        If txtVersion.ReadOnly Then Exit Sub
        If er Is Nothing Then Exit Sub
        If er.ss Is Nothing Then Exit Sub
        Dim v As SmapVersion
        Try
            v = New SmapVersion(txtVersion.Text)
        Catch ex As Exception
            SharedLogBase.Log(ex)
            txtVersion.Text = er.ss.SH.strPartVersion
            Exit Sub
        End Try

        Try
            If er.ss.SH.PartVersion Is Nothing Then
                er.ss.SH.PartVersion = v
                er.SetMode(EDIT_MODE.EDIT_ALL, er.ptype)
            ElseIf (v.Equals(er.ss.SH.PartVersion)) Then
            Else
                If em < EDIT_MODE.EDIT_SMAP_NOCHAR AndAlso er.ss.SH.strPartVersion.Length > 0 _
                AndAlso MsgBox(Singleton(Of LRS).Instance("peConfirmVersionChange", "#<peConfirmVersionChange>"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, LogMan.strApp) <> System.Windows.Forms.DialogResult.Yes Then
                    txtVersion.Text = er.ss.SH.strPartVersion
                    Exit Sub
                End If
                Dim sBranchPath As String = FileServer.TrimSlash(er.ss.LH(Settings.DefaultLanguage).strCatPath)

                Dim nID As Integer = DBCat.GetCatID_bybranchver(sBranchPath, v.ToInteger)
                ' A negative ID means the branch/version is not in the database, so everything
                ' becomes editable.
                If 0 > nID Then
                    er.SetMode(EDIT_MODE.EDIT_ALL, er.ptype)
                Else
                    If MsgBox(Singleton(Of LRS).Instance("peVersionAlreadyInDB", "#<peVersionAlreadyInDB>") & vbCrLf & vbCrLf & v.ToString, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, LogMan.strApp) <> vbYes Then
                        txtVersion.Text = er.ss.SH.strPartVersion
                        Exit Sub
                    End If


                    ' When the version exists and loading is confirmed, characteristics are loaded
                    ' from that record. Every supported language then gets the branch path with an
                    ' empty spec, and any empty file name is filled from the report's file path.
                    ' The report drops to EDIT_SMAP_NOCHAR.
                    er.LoadCharsFromDB(nID)
                    With er.ss
                        For Each l As AlleVia.Common.Language In Settings.SupportedLanguages
                            Try

                                .LH(l).strCatPath = sBranchPath
                                .LH(l).strCatSpec = ""
                            Catch ex As Exception
                            End Try
                            If Len(.LD(l).strPartFileName) < 1 Then
                                .LD(l).strPartFileName = FileServer.GetFileName(er.strFilePath)
                            End If
                        Next
                    End With
                    er.SetMode(EDIT_MODE.EDIT_SMAP_NOCHAR, er.ptype)
                End If
                er.ss.SH.PartVersion = v
            End If
            er.UpdateView()
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the picked date only while the picker is enabled and a stream exists.
    ''' </summary>
    Private Sub dtpDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        If Not dtpDate.Enabled Then Exit Sub
        If er Is Nothing Then Exit Sub
        If er.ss Is Nothing Then Exit Sub
        Try
            er.ss.SH.dtPartDate = dtpDate.Value
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' From EDIT_SMAP_NOCHAR upward, a double-click fills an empty file name from the report's file
    ''' path, then reloads the fields to show it.
    ''' </summary>
    Private Sub txtFileName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.DoubleClick
        If er.ss Is Nothing Or em < EDIT_MODE.EDIT_SMAP_NOCHAR Then Exit Sub
        Try
            If Len(txtFileName.Text) < 1 Then
                er.ss.LD.strPartFileName = FileServer.GetFileName(er.strFilePath)
            End If
            LoadData()
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen drawing to Previews2 under the standard folder as the preview code plus
    ''' "_1.dxf". For example, code ABC gives ABC_1.dxf. The user is asked before an existing file
    ''' is overwritten.
    ''' </summary>
    Private Sub btnPreviewCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreviewCode.Click
        Try
            Dim d As New FileServer.BrowseDialog
            d.Title = Singleton(Of LRS).Instance("peSelectPreview", "#<peSelectPreview>")
            d.Filter = Singleton(Of LRS).Instance("peDrawings", "#<peDrawings>")
            If d.ShowDialog(, Me.FindForm) = System.Windows.Forms.DialogResult.OK Then
                Dim sTargetPath As String = FileServer.BuildPath(Settings.StandardFolder, "Previews2")
                sTargetPath = FileServer.BuildPath(sTargetPath, Me.txtPreviewCode.Text & "_1.dxf")
                If FileServer.FileExists(sTargetPath) AndAlso MsgBox(Singleton(Of LRS).Instance("pePreviewOverwrite", "#<pePreviewOverwrite>"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, LogMan.strApp) <> System.Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
                FileServer.Copy(d.FileName, sTargetPath, True)
            End If
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub btnVisNav_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVisNav.Click
        Me.SelectVisNav()
    End Sub

    ''' <summary>
    ''' Enter commits the version at once. The later Leave then finds an equal version and only
    ''' refreshes the view.
    ''' </summary>
    Private Sub txtVersion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVersion.KeyPress
        If e.KeyChar = vbCr Then
            txtVersion_Leave(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Matches the button height to the category text box.
    ''' </summary>
    Private Sub ctrEditStreamHeader_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        btnSelectCat.Height = txtCategory.Height

    End Sub

    ''' <summary>
    ''' Discarded report changes are passed on to VisNavHelper.
    ''' </summary>
    Private Sub er_RejectChanges() Handles er.RejectChanges
        VisNavHelper.RejectChanges()

    End Sub

    ''' <summary>
    ''' A non-empty code must pass path-part validation before it is stored. A failure is shown in a
    ''' message box and the stored code is restored.
    ''' </summary>
    Private Sub txtPreviewCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPreviewCode.Leave
        If txtPreviewCode.ReadOnly Then Exit Sub
        If er Is Nothing Then Exit Sub
        If er.ss Is Nothing Then Exit Sub
        Try
            If txtPreviewCode.TextLength > 0 Then
                FileServer.ValidatePathPart(txtPreviewCode.Text, Language.English, 0, 1, True)
            End If
            er.ss.SH.strPreviewCode = txtPreviewCode.Text
        Catch ex As Exception
            SharedLogBase.Log(Singleton(Of LRS).Instance("peInvalidPreviewCode", "#<peInvalidPreviewCode>") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, LogMan.LOG_MODE.MSGBOX_WITHOUT_INFO)
            txtPreviewCode.Text = er.ss.SH.strPreviewCode
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the button's enabled state in step with SetMode's rule as the text changes.
    ''' </summary>
    Private Sub txtPreviewCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPreviewCode.TextChanged
        btnPreviewCode.Enabled = (em >= EDIT_MODE.EDIT_SMAP_NOCHAR) AndAlso txtPreviewCode.TextLength > 0

    End Sub

#End Region


End Class
