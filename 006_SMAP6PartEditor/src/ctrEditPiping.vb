' A user control edits the piping-stream data of the part held by an EditReport, and a grid
' subclass shows that report's piping rows. The control turns piping on or off, creating or
' dropping the report's piping object. It picks the CS entry to load into the report and grows or
' shrinks the CS list by input/output pairs. SetMode, the Report setter, LoadData and UpdateView
' all pass through to the embedded grid. While LoadData fills the controls, bCodeChange is set so
' the change handlers ignore those updates.
Imports AlleVia.Common
Imports SE.cad.SWS.Document
Imports SMAP6.Document
Imports SMAP6.Base
Imports PS = SMAP6.Document.PipingStream
Partial Public Class ctrEditPiping
    Implements PartEditor.I_EditControl

    ''' <summary>
    ''' Maps each pipe-stream part type's display text, which is the combo item, to the value
    ''' written into the report's PartType. The order of the catalog lookup is kept in the combo.
    ''' </summary>
    Dim htPartTypes As System.Collections.Specialized.OrderedDictionary
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Singleton(Of LRS).Instance.Load(lrEditPiping)
        Me.lblPartType.Text = Singleton(Of LRS).Instance("strPartType", "#<strPartType>") + ":"

        'Part Types
        Try
            'read values
            htPartTypes = SMAP6.Base.StdCodeHelper.GetPartTypesByCatalog(CAT_ID.cidPipeStream, True)
        Catch ex As Exception
            ' If the catalog lookup fails, the error is logged and an empty dictionary leaves the
            ' part-type combo empty instead of aborting construction.
            SharedLogBase.Log(ex)
            htPartTypes = New System.Collections.Specialized.OrderedDictionary
        End Try

        Dim de As System.Collections.DictionaryEntry
        ' Only the keys go into the combo; the value is looked up again when an item is selected.
        For Each de In htPartTypes
            cmbPartType.Items.Add(de.Key)
        Next de


    End Sub

    Protected WithEvents er As EditReport

    Public Overridable Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        Me.em = em
        ' Editable only from emEditNativePart upward and never for PIPING parts, for which
        ' LoadData forces piping on; e.g. emEditNativePart with pt = PIPING gives False.
        chkPiping.Enabled = (em >= EDIT_MODE.emEditNativePart) And pt <> PART_TYPE.PIPING
        UpdateView()
        fxgPiping.SetMode(em, pt)
    End Sub

    ''' <summary>
    ''' Kept so UpdateView can gate the count and part-type controls by mode.
    ''' </summary>
    Private em As EDIT_MODE

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return er
        End Get
        Set(ByVal Value As EditReport)
            er = Value
            ' The grid shares the same report, so both show the same piping data.
            fxgPiping.Report = Value
        End Set
    End Property

    Public ReadOnly Property WantSwitchReload() As Boolean Implements I_EditControl.WantSwitchReload
        Get
            Return False
        End Get
    End Property

    Sub UpdateView() Implements I_EditControl.UpdateView
        cmbCS.Enabled = chkPiping.Checked
        ' Every control follows chkPiping; the count and part type also need at least
        ' emEditNativePart.
        nudCSCount.Enabled = chkPiping.Checked And em >= EDIT_MODE.emEditNativePart
        btnShowHelp.Enabled = chkPiping.Checked
        cmbPartType.Enabled = chkPiping.Checked And em >= EDIT_MODE.emEditNativePart
        fxgPiping.UpdateView()
        If Not (er Is Nothing) Then
            ' Selects the combo entry matching the report's part type text; an unknown or missing
            ' type clears the selection.
            Dim ss As String = SMAP6.Base.StdCodeHelper.GetNodeText(er.PartType, True)
            If Not (ss Is Nothing) AndAlso cmbPartType.Items.Contains(ss) Then
                cmbPartType.SelectedItem = ss
            Else
                cmbPartType.SelectedIndex = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' True while code sets control values, so the change handlers return early.
    ''' </summary>
    Protected bCodeChange As Boolean = False
    Private Sub LoadData() Implements I_EditControl.LoadData
        bCodeChange = True
        cmbCS.Items.Clear()
        If er.pip Is Nothing Then
            ' The box is cleared while bCodeChange is still set, then the flag is dropped before
            ' checking it. The check is then a real change, so chkPiping_CheckedChanged runs and
            ' creates the piping object.
            If er.ptype = PART_TYPE.PIPING Then
                chkPiping.Checked = False
                bCodeChange = False
                chkPiping.Checked = True
            Else
                chkPiping.Checked = False
                nudCSCount.Minimum = 0
                nudCSCount.Value = 0
                cmbCS.SelectedIndex = -1
                cmbPartType.SelectedIndex = -1
            End If
        Else
            chkPiping.Checked = True
            With er.pip
                ' Each pair is one input and one output row, so the count is half the row count,
                ' e.g. 6 rows show 3. The minimum of 1 is applied after the value.
                nudCSCount.Value = .pps.CS.Rows.Count \ 2
                nudCSCount.Minimum = 1
                Dim i As Integer
                For i = 0 To .pps.CS.Rows.Count - 1
                    Dim strCS As String
                    Try
                        ' Combo index i matches iCS i; a failed lookup adds a placeholder so later
                        ' entries keep that alignment.
                        strCS = .pps.CS.FindByiCS(i).strName
                        cmbCS.Items.Add(strCS)
                    Catch ex As Exception
                        cmbCS.Items.Add("???")
                    End Try
                Next
                If cmbCS.Items.Count > 0 Then
                    cmbCS.SelectedIndex = 0
                End If
            End With
        End If
        fxgPiping.LoadData()
        bCodeChange = False
    End Sub


    Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean Implements I_EditControl.Validate
        Dim b As Boolean = True
        Return b
    End Function

    Sub SaveData() Implements I_EditControl.SaveData
        'Do nothing
    End Sub

    Public Event WantFocus()

    ''' <summary>
    ''' Index of the CS last loaded; -1 means none, so the next selection skips saving.
    ''' </summary>
    Private nCSPrevSel As Integer = -1
    Private Sub chkPiping_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPiping.CheckedChanged
        If bCodeChange = True Or er Is Nothing Then Exit Sub

        'create objects if necessary
        If chkPiping.Checked Then
            If er.pip Is Nothing Then
                Try
                    ' Uses the report's default CS count and length unit. On failure the report is
                    ' left without piping and the box is unchecked again, which re-enters this
                    ' handler harmlessly.
                    er.CreatePiping(er.pipCSCount, er.defLengthUnit)
                Catch ex As Exception
                    SharedLogBase.Log(ex)
                    er.pip = Nothing
                    chkPiping.Checked = False
                    Exit Sub
                End Try
                ' LoadData rebuilds the combos from the new piping object.
                Me.LoadData()
                cmbCS.SelectedIndex = 0
            End If
        Else 'delete objects if confirmed 
            If Not (er.pip Is Nothing) Then
                ' Removing piping needs confirmation; declining rechecks the box, and the
                ' re-entered handler does nothing because piping still exists.
                Dim r As MsgBoxResult = MsgBox(Singleton(Of LRS).Instance("peConfirmRemovePipingStream", "#<peConfirmRemovePipingStream>"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, LogMan.strApp)
                If r <> MsgBoxResult.Yes Then
                    chkPiping.Checked = True
                    Exit Sub
                End If
                er.pip = Nothing
                ' With no piping object, the report is reloaded at index 0 and LoadData resets the
                ' controls to the empty state.
                er.LoadPiping(0)
                Me.LoadData()
            End If
        End If
        UpdateView()
    End Sub

    Private Sub cmbCS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCS.SelectedIndexChanged
        If bCodeChange = True Or er Is Nothing Then Exit Sub
        If er.pip Is Nothing Then Exit Sub
        Try
            ' Out-of-range indexes, including -1 from a cleared combo, are ignored.
            If cmbCS.SelectedIndex < 0 Or cmbCS.SelectedIndex > er.pip.pps.CS.Rows.Count - 1 Then
                Exit Sub
            End If
            ' The previously loaded CS is written back before the new one is loaded.
            If nCSPrevSel >= 0 Then er.SavePiping()
            er.LoadPiping(cmbCS.SelectedIndex)
            UpdateView()
            nCSPrevSel = cmbCS.SelectedIndex
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    Private Sub nudCSCount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudCSCount.ValueChanged
        If bCodeChange = True Or er Is Nothing Then Exit Sub
        If er.pip Is Nothing Then Exit Sub
        If er.pip.pps.CS.Rows.Count > 0 Then
            cmbCS.Enabled = True
        End If
        ' Nothing to do when the spinner already matches the pair count.
        If nudCSCount.Value = (er.pip.pps.CS.Rows.Count \ 2) Then Exit Sub

        Try
            ' Raising the count adds one pair, named after the new count, with IO Var values 1.0
            ' and 2.0. E.g. from 4 rows with the count set to 3, iCS 4 becomes INPUT_POINT_3 and
            ' iCS 5 becomes OUTPUT_POINT_3.
            If nudCSCount.Value > er.pip.pps.CS.Rows.Count \ 2 Then
                With er.pip.pps
                    Dim n As Integer = .CS.Rows.Count
                    .CS.AddCSRow(n, "INPUT_POINT_" & nudCSCount.Value)
                    .Var.AddVarRow(0, n, "IO", "", 1.0, 1)
                    .CS.AddCSRow(n + 1, "OUTPUT_POINT_" & nudCSCount.Value)
                    .Var.AddVarRow(0, n + 1, "IO", "", 2.0, 1)
                    .AcceptChanges()
                End With
            ElseIf MsgBox(Singleton(Of LRS).Instance("peConfirmRemoveCSPair", "#<peConfirmRemoveCSPair>"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, LogMan.strApp) = MsgBoxResult.Yes Then
                With er.pip.pps
                    Dim i As Integer = .CS.Rows.Count - 2
                    'remove from var and cs
                    .CS.FindByiCS(i).Delete()
                    .CS.FindByiCS(i + 1).Delete()
                    ' Matching Var rows are copied to an array first because deleting through the
                    ' DataView would shrink it mid-loop; with no matches the array is empty.
                    Dim dv As New DataView(.Var)
                    dv.RowFilter = "iCS=" & i & " OR iCS=" & i + 1
                    Dim rows(dv.Count - 1) As PipingStreamSet.VarRow
                    Dim j As Integer
                    For j = 0 To rows.Length - 1
                        rows(j) = dv(j).Row
                    Next
                    For j = 0 To rows.Length - 1
                        rows(j).Delete()
                    Next
                    .AcceptChanges()
                    dv.Dispose()

                    'remove from combobox
                    cmbCS.Items.RemoveAt(i + 1)
                    cmbCS.Items.RemoveAt(i)
                    ' Reset so the next selection does not save the deleted CS.
                    nCSPrevSel = -1
                End With
            End If

            'combos & grid
            Me.LoadData()

            'let combobox point to last cs and update buttons
            cmbCS_SelectedIndexChanged(Nothing, Nothing)
            ' LoadData left the first CS selected and the direct handler call loaded it. Moving to
            ' the last entry raises the event again, which saves that CS and loads the last one.
            cmbCS.SelectedIndex = cmbCS.Items.Count - 1
            UpdateView()
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try

    End Sub

    Private Sub btnShowHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowHelp.Click
        Try
            ' Help is shown through the parent main form; any failure, e.g. a different parent
            ' form type, is silently skipped.
            Dim pe As frmMain = Me.ParentForm
            pe.xLoadHelp("pip_SN", False, pe.tabPiping.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmbPartType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPartType.SelectedIndexChanged
        Try
            'read value from combobox and write to report
            If cmbPartType.SelectedIndex >= 0 Then
                ' The report receives the dictionary value for the selected display key.
                er.PartType = CType(htPartTypes(cmbPartType.SelectedItem), String)
            End If
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

End Class


Partial Public Class fxgEditPiping : Inherits SMAP6.PartEditor.fxgEditBC

    Public Overrides Sub LoadData()
        ' Binds the grid to the report's piping data, then calls SetGrid.
        DataSource = er.data.Piping
        SetGrid()
    End Sub


    Public Overrides Sub UpdateView()
        If Not (DataSource Is Nothing) Then
            For Each r As C1.Win.C1FlexGrid.Row In Rows
                ' Rows past the fixed header with no style of their own get the PIPING style; rows
                ' already styled keep theirs.
                If r.Index >= Rows.Fixed AndAlso _
                  r.Style Is Nothing Then
                    r.Style = Styles("PIPING")
                End If
            Next
        End If
        ' Re-runs the resize handler as if the control had been resized.
        fxgEdit_Resize(Nothing, Nothing)
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides ReadOnly Property colItems() As Microsoft.VisualBasic.Collection
        Get
            Return er.colPipingItems
        End Get
    End Property

    Protected Overrides Sub LoadItem(ByVal pi As SMAP6.Document.PropItem)
        er.LoadPipingItem(pi)
    End Sub

    Protected Overrides Function CloneItem(ByVal pi As SMAP6.Document.PropItem) As SMAP6.Document.PropItem
        ' Only PipingItem instances can be cloned; any other PropItem makes DirectCast throw
        ' InvalidCastException.
        Return DirectCast(pi, SMAP6.Document.PipingStream.PipingItem).Clone
    End Function

    Public Overrides Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean
        Return True
    End Function

End Class
