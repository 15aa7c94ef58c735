' Edits the optional stream of a part report: a check box turns the stream on or off, a combo
' picks its class, and part-type combos build the dotted part-type code. Report hands over the
' EditReport and clears bLoaded, LoadData fills the controls once per report, and UpdateView sets
' what is enabled and reselects the combos from er.PartType. The flags bCodeChange and
' bBCSelecting let code change the check box and class combo without their handlers asking the
' user or reloading the stream. Each part-type combo change calls UpdatePTs, which writes the
' rebuilt code back to er.PartType.
Imports SMAP6.Base
Imports SMAP6.Document
Public Class ctrEditBC
    Implements I_EditControl

#Region "Shared Fields"
    ''' <summary>
    ''' Indexed by cmbBCType.SelectedIndex in LoadHelp, so its order must stay parallel to
    ''' BCStream.AllClasses, which fills the combo in the constructor.
    ''' </summary>
    Private Shared strPicNames As String() = New String() _
    {"bc_screws", "bc_screws", "bc_washers", "bc_nuts"}
#End Region

#Region "Private Fields"

    ' The EDIT_MODE is passed in from the form.
    Private em As EDIT_MODE

    ''' <summary>
    ''' Raised by Validate when a stream is checked but has no class, so the form can bring this
    ''' control forward.
    ''' </summary>
    Public Event WantFocus()

    Private bLoaded As Boolean = False
    ' Used to suppress multiple event handling 
    ' for programmatically changed values
    Private bCodeChange As Boolean = False
    ''' <summary>
    ''' Set around code that moves cmbBCType's index so its handler only records the new index and
    ''' skips the confirm prompt and reload.
    ''' </summary>
    Private bBCSelecting As Boolean = False
    ''' <summary>
    ''' Last class index accepted by the user; used to skip same-index events and to restore the
    ''' combo when a change is declined. -1 means no class.
    ''' </summary>
    Private nBCPrevSel As Integer = -1

#Region "PartType Controls Data"
    ''' <summary>
    ''' Maps display text to code for the single combo that handles nuts; filled from top code "14".
    ''' </summary>
    Private htPartTypes As Specialized.OrderedDictionary
    ''' <summary>
    ''' Display text to code maps for the three part-type combos; GetSelCode looks up the selected
    ''' text here to get each segment.
    ''' </summary>
    Private htPT1 As Specialized.OrderedDictionary
    Private htPT2 As Specialized.OrderedDictionary
    Private htPT3 As Specialized.OrderedDictionary

#End Region

#End Region

    ''' <summary>
    ''' Fills cmbBCType in BCStream.AllClasses order and selects index 0. er is still Nothing here,
    ''' so the combo handler returns without acting. Any exception while loading strings is
    ''' swallowed, which leaves the control partly set up.
    ''' </summary>
    Public Sub New()
        'Do not add code before this line
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            ' LRS
            AlleVia.Common.LRS.Instance.Load(lrEditBC)
            ' lblPartType:
            lblPartType.Text = AlleVia.Common.LRS.Instance("strPartType", "#<strPartType>") & ":"
            ' cmbBCType 項目新增 -----------------------
            For i As Integer = 0 To BCStream.AllClasses.Length - 1
                cmbBCType.Items.Add(BCStream.ClassToString(BCStream.AllClasses(i)))
            Next
            cmbBCType.SelectedIndex = 0
        Catch ex As Exception
        End Try

    End Sub

#Region "EditControl Methods"

    ''' <summary>
    ''' Controls will create their own report variable.
    ''' </summary>
    ''' <remarks></remarks>
    Protected WithEvents er As EditReport
    ''' <summary>
    ''' Hidden from the designer so the report is never serialized into form code.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Overridable Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return er
        End Get
        Set(ByVal value As EditReport)
            er = value
            fxgBC.Report = value

            ' Forces the next LoadData call to refill the controls from the new report.
            bLoaded = False
        End Set
    End Property
    ''' <summary>
    ''' em must be set before UpdateView, because every enable rule there compares against it.
    ''' </summary>
    Public Overridable Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        ' Required for client controls.
        Me.em = em
        UpdateView()
        fxgBC.SetMode(em, pt)
    End Sub
    ''' <summary>
    ''' Sets enables/visible based on mode and part type.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateView() Implements I_EditControl.UpdateView
        ' The check box can only be toggled in EDIT mode or above, and never for FASTENER_SYSTEM
        ' parts, whose stream LoadData turns on by itself.
        chkBC.Enabled = em >= EDIT_MODE.EDIT AndAlso er.ptype <> PART_TYPE.FASTENER_SYSTEM
        cmbBCType.Enabled = chkBC.Checked And em >= EDIT_MODE.EDIT
        cmbPartType.Enabled = chkBC.Checked And em >= EDIT_MODE.EDIT
        tlpPartType.Enabled = chkBC.Checked And em >= EDIT_MODE.EDIT
        fxgBC.Enabled = chkBC.Checked And em >= EDIT_MODE.EDIT
        btnShowHelp.Enabled = chkBC.Checked

        ' fxgBC
        fxgBC.UpdateView()
        ' Set up parttype value:


        If Not er Is Nothing AndAlso Not er.bc Is Nothing Then
            Select Case BCStream.AllClasses(cmbBCType.SelectedIndex)
                Case BCStream.BC_CLASS.BOLT, BCStream.BC_CLASS.BOLT_SCREW
                    ' Update the partType combos.
                    Dim ts As String() = er.PartType.Split(".")
                    ' Bolt and bolt-screw codes share the "11" prefix and need all four segments.
                    If ts.Length = 4 AndAlso ts(0) = "11" Then
                        Try
                            cmbPT1.SelectedItem = StdCodeHelper.GetNodeText("A." & ts(1), False)
                            cmbPT2.SelectedItem = StdCodeHelper.GetNodeText("B." & ts(2), False)
                            cmbPT3.SelectedItem = StdCodeHelper.GetNodeText("C." & ts(3), False)
                        Catch ex As Exception
                            cmbPT1.SelectedIndex = -1
                            cmbPT2.SelectedIndex = -1
                            cmbPT3.SelectedIndex = -1
                        End Try
                    Else
                        ' if not a matching type, clear the selection
                        cmbPT1.SelectedIndex = -1
                        cmbPT2.SelectedIndex = -1
                        cmbPT3.SelectedIndex = -1
                    End If
                Case BCStream.BC_CLASS.SCREW
                    ' Update the partType combos.
                    Dim ts As String() = er.PartType.Split(".")
                    If ts.Length = 4 AndAlso ts(0) = "12" Then
                        Try
                            cmbPT1.SelectedItem = StdCodeHelper.GetNodeText("A." & ts(1), False)
                            cmbPT2.SelectedItem = StdCodeHelper.GetNodeText("B." & ts(2), False)
                            cmbPT3.SelectedItem = StdCodeHelper.GetNodeText("C." & ts(3), False)
                        Catch ex As Exception
                            cmbPT1.SelectedIndex = -1
                            cmbPT2.SelectedIndex = -1
                            cmbPT3.SelectedIndex = -1
                        End Try
                    Else
                        ' if not a matching type, clear the selection
                        cmbPT1.SelectedIndex = -1
                        cmbPT2.SelectedIndex = -1
                        cmbPT3.SelectedIndex = -1
                    End If
                ' Washer codes have three segments and no C part, so the third combo is always
                ' cleared.
                Case BCStream.BC_CLASS.WASHER
                    ' Update the partType combos.
                    cmbPT3.SelectedIndex = -1
                    Dim ts As String() = er.PartType.Split(".")
                    ' Example: "13.2.5" looks up "M.2" and "N.5"; any other shape clears both
                    ' combos.
                    If ts.Length = 3 AndAlso ts(0) = "13" Then
                        Try
                            cmbPT1.SelectedItem = StdCodeHelper.GetNodeText("M." & ts(1), False)
                            cmbPT2.SelectedItem = StdCodeHelper.GetNodeText("N." & ts(2), False)
                        Catch ex As Exception
                            cmbPT1.SelectedIndex = -1
                            cmbPT2.SelectedIndex = -1
                        End Try
                    Else
                        ' if not a matching type, clear the selection
                        cmbPT1.SelectedIndex = -1
                        cmbPT2.SelectedIndex = -1
                    End If
                ' Nut codes are looked up whole, and the text is only selected if it is already
                ' one of the combo's items.
                Case BCStream.BC_CLASS.NUT
                    ' Update the partType combos.
                    Dim sItemText As String = StdCodeHelper.GetNodeText(er.PartType, False)
                    If Not sItemText Is Nothing AndAlso cmbPartType.Items.Contains(sItemText) Then
                        cmbPartType.SelectedItem = sItemText
                    Else
                        cmbPartType.SelectedIndex = -1
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fails only when the stream is on but no class is chosen: logs the message, asks for focus
    ''' and returns False.
    ''' </summary>
    Public Overloads Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean Implements I_EditControl.Validate
        ' Validate the control
        If chkBC.Checked And cmbBCType.SelectedIndex < 0 Then
            lm.Log(AlleVia.Common.LRS.Instance("peSelectBCType", "#<peSelectBCType>"), MsgBoxStyle.Exclamation, LogMan.LOG_MODE.ALL, Nothing)
            RaiseEvent WantFocus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs once per report. bCodeChange is set for the whole load so the check box and class combo
    ''' handlers return early. The part-type combo handlers do not check this flag, so filling them
    ''' can still write er.PartType.
    ''' </summary>
    Protected Sub LoadData() Implements I_EditControl.LoadData
        ' If report has already been loaded, return.
        If bLoaded Then Return
        ' Set the internal flag to indicate code change
        bCodeChange = True
        ' A report with no stream: a fastener gets one through the check box handler, any other
        ' part gets an empty, unchecked view.
        If er.bc Is Nothing Then
            ' If fastener, enable BC through the check box event.
            If er.ptype = PART_TYPE.FASTENER_SYSTEM Then
                ' Change the display but post on to report (a box left checked is cleared unseen first).
                chkBC.Checked = False
                ' The box was first cleared while events were suppressed, so setting it True now
                ' always raises CheckedChanged with the flag off. The handler then creates a
                ' default BOLT stream.
                bCodeChange = False
                chkBC.Checked = True
            Else
                chkBC.Checked = False
                cmbBCType.SelectedIndex = -1
                nBCPrevSel = -1
            End If
        Else
            chkBC.Checked = True
            ' Selects the class by its display name. The event is suppressed, so nBCPrevSel is
            ' recorded by hand afterwards.
            cmbBCType.SelectedItem = er.bc.bcClassName
            UpdatePTView(er.bc.bcClass)
            nBCPrevSel = cmbBCType.SelectedIndex
        End If
        ' The grid is reloaded after the class is known, and then UpdateView fixes the enables and
        ' part-type selections.
        fxgBC.LoadData()
        UpdateView()

        ' Set the internal flag to done.
        bCodeChange = False
        bLoaded = True
    End Sub 'LoadData
    Public ReadOnly Property WantSwitchReload() As Boolean Implements I_EditControl.WantSwitchReload
        ' Required for client controls that switch during New part.
        Get
            ' Always asks to be reloaded when the part switches.
            Return True
        End Get
    End Property
    ''' <summary>
    ''' A stream that is checked but has no class is unchecked with events suppressed. The handler
    ''' does not run, so er.bc is not cleared here and the user is not prompted.
    ''' </summary>
    Public Sub SaveData() Implements I_EditControl.SaveData
        ' Any preliminary action
        If chkBC.Checked And cmbBCType.SelectedIndex < 0 Then
            bCodeChange = True
            chkBC.Checked = False
            bCodeChange = False
        End If
    End Sub
#End Region

#Region "Control Events"
    Private Sub chkBC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBC.CheckedChanged
        ' Ignores programmatic changes and changes made before a report exists.
        If bCodeChange Or er Is Nothing Then Return

        If chkBC.Checked Then
            ' Only builds a stream if none exists. Re-checking after a declined removal reaches
            ' here with er.bc set and so only refreshes the view.
            If er.bc Is Nothing Then
                ' First set save current before loading devault.
                er.bc = New BCStream
                ' A new stream always starts as BOLT, which matches index 0 of AllClasses as
                ' selected next.
                er.LoadBC(BCStream.BC_CLASS.BOLT)
                ' Set the index before view updates.
                bBCSelecting = True
                ' With bBCSelecting set, the combo handler just stores 0 in nBCPrevSel, so a later
                ' class change will prompt.
                cmbBCType.SelectedIndex = 0
                bBCSelecting = False
                ' Now update the display.
                UpdatePTView(BCStream.BC_CLASS.BOLT)
                LoadHelp(True)
            End If
        Else
            If Not er.bc Is Nothing Then
                ' Asks only when a class is selected; a stream with no class is removed without a
                ' prompt.
                If cmbBCType.SelectedIndex >= 0 AndAlso _
                    MsgBox(AlleVia.Common.LRS.Instance("peConfirmRemoveBCStream", "#<peConfirmRemoveBCStream>"), _
                            MsgBoxStyle.YesNo Or _
                            MsgBoxStyle.Question, _
                            LogMan.strApp) _
                        <> MsgBoxResult.Yes Then
                    ' Declining puts the tick back. This re-enters the handler, which finds er.bc
                    ' still set and does nothing but refresh.
                    chkBC.Checked = True
                    Return
                End If
                ' Clears the stream, then resets every combo so that no stale part type stays
                ' selected.
                er.bc = Nothing
                er.LoadBC(BCStream.BC_CLASS.EMPTY)
                ' Set the index before view updates.
                bBCSelecting = True
                cmbBCType.SelectedIndex = -1
                bBCSelecting = False
                cmbPartType.SelectedIndex = -1
                cmbPT1.SelectedIndex = -1
                cmbPT2.SelectedIndex = -1
                cmbPT3.SelectedIndex = -1
            End If
        End If
        UpdateView()
    End Sub
    ''' <summary>
    ''' Handles a user change of the stream class: confirm, load the new class, rebuild part types,
    ''' reload the grid and refresh help.
    ''' </summary>
    Private Sub cmbBCType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBCType.SelectedIndexChanged
        If bCodeChange Or er Is Nothing Then Return
        ' While hidden or during a programmatic selection, the index is only recorded and the
        ' stream is left alone.
        If bBCSelecting Or Not Me.Visible Then
            ' For now do nIthing. Later the code will change 
            '   the codes in the bc structure.
            nBCPrevSel = cmbBCType.SelectedIndex
            Return
        End If
        ' Re-selecting the same class does nothing, which also stops a revert from looping.
        If nBCPrevSel = cmbBCType.SelectedIndex Then Return

        Try
            With er
                ' If selecting bc when the part has bc, make sure he
                '   changes from one to another is old codes should be updated.
                'Changed to warn whenever switch order
                If nBCPrevSel > -1 Then
                    ' Any switch from an existing class asks first. On No, the old index is
                    ' restored under bBCSelecting so the re-raised event only records it.
                    If MsgBox(AlleVia.Common.LRS.Instance("peConfirmChangeBCStream", "#<peConfirmChangeBCStream>"), _
                            MsgBoxStyle.YesNo Or _
                            MsgBoxStyle.Question, _
                            LogMan.strApp) _
                        <> MsgBoxResult.Yes Then

                        bBCSelecting = True
                        cmbBCType.SelectedIndex = nBCPrevSel
                        bBCSelecting = False
                        Return
                    End If
                End If

                ' The combo index maps straight into AllClasses because both were built in the
                ' same order.
                Dim bcc As BCStream.BC_CLASS = BCStream.AllClasses(cmbBCType.SelectedIndex)
                .LoadBC(bcc)
                ' Set the part type.
                UpdatePTView(bcc)
            End With
            ' The grid must reload after LoadBC so it shows the new class's data. nBCPrevSel is
            ' then updated so the next change prompts against this class.
            fxgBC.LoadData()
            nBCPrevSel = cmbBCType.SelectedIndex
            UpdateView()
            LoadHelp(True)
        Catch ex As Exception
            ' Errors are logged and the rest of the update is skipped, leaving nBCPrevSel at the
            ' old class.
            SharedLogBase.Log(ex)
        End Try
    End Sub
#End Region

#Region "BC Part Type"

    ''' <summary>
    ''' Rebuilds the part-type combos for a class. Bolt, screw and bolt-screw use three lists (A, B,
    ''' C), washers use two (M, N), and nuts use one list under "14".
    ''' </summary>
    Private Sub UpdatePTView(ByVal bcc As BCStream.BC_CLASS)
        Select Case bcc
            Case BCStream.BC_CLASS.BOLT, BCStream.BC_CLASS.SCREW, BCStream.BC_CLASS.BOLT_SCREW
                tlpPartType.Visible = True
                cmbPartType.Visible = False
                cmbPT3.Enabled = True
                cmbPT3.Visible = True
                lblDot2.Visible = True

                htPT1 = StdCodeHelper.GetPartTypesByTopCode("A", False, AlleVia.Common.LRS.Instance.Language)
                ' The first entry of each fetched list is dropped, so it never appears as a
                ' choice. The nut list keeps all its entries.
                htPT1.RemoveAt(0)
                cmbPT1.Items.Clear()
                For Each kvp As DictionaryEntry In htPT1
                    cmbPT1.Items.Add(kvp.Key)
                Next

                htPT2 = StdCodeHelper.GetPartTypesByTopCode("B", False, AlleVia.Common.LRS.Instance.Language)
                htPT2.RemoveAt(0)
                cmbPT2.Items.Clear()
                For Each kvp As DictionaryEntry In htPT2
                    cmbPT2.Items.Add(kvp.Key)
                Next
                htPT3 = StdCodeHelper.GetPartTypesByTopCode("C", False, AlleVia.Common.LRS.Instance.Language)
                htPT3.RemoveAt(0)
                cmbPT3.Items.Clear()
                For Each kvp As DictionaryEntry In htPT3
                    cmbPT3.Items.Add(kvp.Key)
                Next

                ' Defaults are picked only when no part type exists yet. Clearing the items left
                ' each index at -1, so UpdatePTs exits on the first two selections and writes the
                ' full code, e.g. "11.x.y.z", only when the third combo is set.
                If Len(er.PartType) = 0 Then
                    cmbPT1.SelectedIndex = 0
                    cmbPT2.SelectedIndex = 0
                    cmbPT3.SelectedIndex = 0
                End If

            Case BCStream.BC_CLASS.WASHER
                tlpPartType.Visible = True
                cmbPartType.Visible = False
                ' The third combo is hidden and emptied for washers, matching their three-part
                ' code.
                cmbPT3.Enabled = False
                cmbPT3.Visible = False
                lblDot2.Visible = False

                htPT1 = StdCodeHelper.GetPartTypesByTopCode("M", False, AlleVia.Common.LRS.Instance.Language)
                htPT1.RemoveAt(0)
                cmbPT1.Items.Clear()
                For Each kvp As DictionaryEntry In htPT1
                    cmbPT1.Items.Add(kvp.Key)
                Next

                htPT2 = StdCodeHelper.GetPartTypesByTopCode("N", False, AlleVia.Common.LRS.Instance.Language)
                htPT2.RemoveAt(0)
                cmbPT2.Items.Clear()
                For Each kvp As DictionaryEntry In htPT2
                    cmbPT2.Items.Add(kvp.Key)
                Next
                cmbPT3.Items.Clear()

                If Len(er.PartType) = 0 Then
                    cmbPT1.SelectedIndex = 0
                    cmbPT2.SelectedIndex = 0
                End If

            Case BCStream.BC_CLASS.NUT

                tlpPartType.Visible = False
                cmbPartType.Visible = True
                htPartTypes = StdCodeHelper.GetPartTypesByTopCode("14", False, AlleVia.Common.LRS.Instance.Language)
                cmbPartType.Items.Clear()
                For Each kvp As DictionaryEntry In htPartTypes
                    cmbPartType.Items.Add(kvp.Key)
                Next
                ' Keeps an existing nut code selected. Otherwise the first entry is picked, and
                ' that change writes its code to er.PartType through the combo handler.
                If Not er.PartType Is Nothing AndAlso er.PartType.StartsWith("14") Then
                    cmbPartType.SelectedItem = StdCodeHelper.GetNodeText(er.PartType, False)
                Else
                    cmbPartType.SelectedIndex = 0
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Needs a selected class and a parent form of type frmMain; the cast throws otherwise.
    ''' bUpdateOnly is passed on unchanged with the text of the form's tabBC tab.
    ''' </summary>
    Private Sub LoadHelp(ByVal bUpdateOnly As Boolean)
        Dim s As String = ""
        If cmbBCType.SelectedIndex < 0 Then Return
        With CType(Me.ParentForm, frmMain)
            .xLoadHelp(strPicNames(cmbBCType.SelectedIndex), _
                bUpdateOnly, .tabBC.Text)
        End With
    End Sub

    Private Sub btnShowHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowHelp.Click
        Try
            ' Help errors, such as a failed parent cast, are swallowed here.
            LoadHelp(False)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmbPartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPartType.SelectedIndexChanged
        Try
            ' Only when an item is selected.
            If cmbPartType.SelectedIndex >= 0 Then
                ' Translates the selected text back to its code through htPartTypes.
                er.PartType = htPartTypes(cmbPartType.SelectedItem)
            End If
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the last node of the code behind the selected text of combo 1, 2 or 3; any other
    ''' index yields "0".
    ''' </summary>
    Private Function GetSelCode(ByVal ci As Integer) As String
        Select Case ci
            Case 1
                Return StdCodeHelper.GetNodeEnd(htPT1(cmbPT1.SelectedItem))
            Case 2
                Return StdCodeHelper.GetNodeEnd(htPT2(cmbPT2.SelectedItem))
            Case 3
                Return StdCodeHelper.GetNodeEnd(htPT3(cmbPT3.SelectedItem))
            Case Else
                Return "0"
        End Select
    End Function
    ''' <summary>
    ''' Rebuilds er.PartType from the part-type combos. It leaves the code untouched until every
    ''' combo needed for the class has a selection. For a nut it writes an empty string, since no
    ''' Case matches.
    ''' </summary>
    Private Sub UpdatePTs()
        Try
            If er Is Nothing Or cmbBCType.SelectedIndex < 0 Then Return
            Dim strNewPT As String = ""
            Select Case BCStream.AllClasses(cmbBCType.SelectedIndex)
                Case BCStream.BC_CLASS.BOLT, BCStream.BC_CLASS.BOLT_SCREW
                    If cmbPT1.SelectedIndex < 0 Or _
                    cmbPT2.SelectedIndex < 0 Or _
                    cmbPT3.SelectedIndex < 0 Then Exit Sub
                    strNewPT = "11." & GetSelCode(1) & "." & GetSelCode(2) & "." & GetSelCode(3)
                Case BCStream.BC_CLASS.SCREW
                    If cmbPT1.SelectedIndex < 0 Or _
                    cmbPT2.SelectedIndex < 0 Or _
                    cmbPT3.SelectedIndex < 0 Then Exit Sub
                    strNewPT = "12." & GetSelCode(1) & "." & GetSelCode(2) & "." & GetSelCode(3)
                Case BCStream.BC_CLASS.WASHER
                    ' 13 code ie no C component
                    If cmbPT1.SelectedIndex < 0 Or _
                    cmbPT2.SelectedIndex < 0 Then Exit Sub
                    ' Washer codes stop after two segments, e.g. "13.2.5".
                    strNewPT = "13." & GetSelCode(1) & "." & GetSelCode(2)
            End Select
            er.PartType = strNewPT
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub cmbPT1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPT1.SelectedIndexChanged
        ' Each of the three part-type combos recomputes the whole code on any selection change.
        UpdatePTs()
    End Sub

    Private Sub cmbPT2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPT2.SelectedIndexChanged
        UpdatePTs()
    End Sub

    Private Sub cmbPT3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPT3.SelectedIndexChanged
        UpdatePTs()
    End Sub
#End Region

End Class
