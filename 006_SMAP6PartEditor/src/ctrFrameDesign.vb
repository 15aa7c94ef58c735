' Lets the user mark the edited part as a frame profile and pick its part type from a combo box
' filled with the part types of the frame-profile catalog. The constructor fills the combo with
' the display keys of an ordered dictionary, and the dictionary's values are what gets written to
' er.PartType. The host assigns Report, then calls SetMode, LoadData and UpdateView. The checkbox
' and combo event handlers write er.PartType straight into the report, so each change lands in the
' report as the user makes it.
Imports SMAP6.Document
Imports SMAP6.Base

Public Class ctrFrameDesign
    Inherits System.Windows.Forms.UserControl
    Implements SMAP6.PartEditor.I_EditControl

    ''' <summary>
    ''' Keys are the texts shown in the combo and values are the strings stored in er.PartType; the
    ''' dictionary keeps its insertion order, so the combo lists entries in that order.
    ''' </summary>
    Private htPartTypes As Collections.Specialized.OrderedDictionary

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Load(Me.lrEditBC)
            Me.lblPartType.Text = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strPartType", "#<strPartType>") & ":"

            Try
                ' If this throws, the error is logged, htPartTypes is left empty and the combo
                ' stays empty.
                Me.htPartTypes = StdCodeHelper.GetPartTypesByCatalog(CAT_ID.FRAME_PROFILE, True)
            Catch ex As Exception
                SharedLogBase.Log(ex)
                Me.htPartTypes = New Collections.Specialized.OrderedDictionary
            End Try

            ' Only the keys go into the combo, so the handlers map the selected item back to its
            ' stored value through htPartTypes.Item.
            For Each de As DictionaryEntry In htPartTypes
                Me.cmbPartType.Items.Add(de.Key)
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

    Protected WithEvents er As EditReport

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return Me.er
        End Get
        Set(ByVal Value As EditReport)
            Me.er = Value
        End Set
    End Property

    Dim em As EDIT_MODE

    Public Overridable Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        Me.em = em
        ' The checkbox can be toggled only in FULL mode or higher, and it stays locked when pt is
        ' FRAME_PROFILE.
        Me.chkEnabled.Enabled = em >= EDIT_MODE.FULL And pt <> PART_TYPE.FRAME_PROFILE
        UpdateView()
    End Sub

    Public Sub UpdateView() Implements I_EditControl.UpdateView
        Me.cmbPartType.Enabled = Me.chkEnabled.Checked And em >= EDIT_MODE.FULL
        If Not Me.er Is Nothing Then
            Dim s As String = StdCodeHelper.GetNodeText(er.PartType, True)
            ' A selection is restored only when the stored part type's text is a combo entry and
            ' belongs to the frame-profile catalog. Setting Checked here can raise CheckedChanged,
            ' and that handler writes er.PartType back.
            If Not s Is Nothing AndAlso Me.cmbPartType.Items.Contains(s) AndAlso StdCodeHelper.GetCatalogFromPartType(er.PartType) = CAT_ID.FRAME_PROFILE Then
                cmbPartType.SelectedItem = s
                chkEnabled.Checked = True
            Else
                ' If the checkbox was checked and ptype is not FRAME_PROFILE, unchecking it makes
                ' the CheckedChanged handler clear er.PartType to "".
                chkEnabled.Checked = er.ptype = PART_TYPE.FRAME_PROFILE
                cmbPartType.SelectedIndex = -1
            End If
        End If
    End Sub

    Public Event WantFocus()

    Public Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean Implements I_EditControl.Validate
        Dim bValid As Boolean = True
        Return bValid
    End Function

    Private bLoaded As Boolean

    Protected Sub LoadData()
        ' bLoaded limits the forced check to the first LoadData call, so later reloads keep the
        ' user's choice.
        If Not bLoaded And er.ptype = PART_TYPE.FRAME_PROFILE Then
            Me.chkEnabled.Checked = True
        End If
        bLoaded = True
    End Sub

    Private Sub I_EditControl_LoadData() Implements SMAP6.PartEditor.I_EditControl.LoadData
        Me.LoadData()
    End Sub

    Public ReadOnly Property WantSwitchReload() As Boolean Implements I_EditControl.WantSwitchReload
        Get
            Return True
        End Get
    End Property

    Public Sub SaveData() Implements I_EditControl.SaveData
        Return
    End Sub

    Private Sub chkEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged
        If er Is Nothing Then
            Return
        End If
        Me.cmbPartType.Enabled = chkEnabled.Checked And em >= EDIT_MODE.FULL

        If chkEnabled.Checked Then
            ' With a stored part type, the matching entry is reselected; with none, the first
            ' entry is chosen and its value stored. For example, with entries "A" and "B" and an
            ' empty PartType, index 0 is selected and er.PartType becomes htPartTypes("A").
            If Len(er.PartType) > 0 Then
                Dim ptn As String = StdCodeHelper.GetNodeText(er.PartType, True)
                If ptn IsNot Nothing AndAlso htPartTypes.Contains(ptn) Then
                    Me.cmbPartType.SelectedItem = StdCodeHelper.GetNodeText(Me.er.PartType, True)
                Else
                    Me.cmbPartType.SelectedIndex = -1
                End If
            Else
                If Me.cmbPartType.Items.Count > 0 Then
                    Me.cmbPartType.SelectedIndex = 0
                    er.PartType = CStr(htPartTypes.Item(Me.cmbPartType.SelectedItem))
                End If
            End If
        Else
            ' Index -1 is ignored by the SelectedIndexChanged handler, so the empty PartType set
            ' next is not overwritten.
            Me.cmbPartType.SelectedIndex = -1
            er.PartType = ""
        End If
    End Sub

    Private Sub cmbPartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPartType.SelectedIndexChanged
        Try
            ' Index -1 comes from the clearing paths in UpdateView and CheckedChanged and must not
            ' write to the report.
            If Me.cmbPartType.SelectedIndex >= 0 Then
                Me.er.PartType = CStr(htPartTypes.Item(Me.cmbPartType.SelectedItem))
            End If
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

End Class
