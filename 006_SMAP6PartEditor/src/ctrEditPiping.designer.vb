Partial Class ctrEditPiping
    Inherits System.Windows.Forms.UserControl

    'UserControl Overrides Dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkPiping As System.Windows.Forms.CheckBox
    Friend WithEvents nudCSCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCSCount As System.Windows.Forms.Label
    Friend WithEvents lblCoordSystem As System.Windows.Forms.Label
    Friend WithEvents cmbCS As System.Windows.Forms.ComboBox
    Friend WithEvents lrEditPiping As AlleVia.Common.LangRes
    Friend WithEvents btnShowHelp As System.Windows.Forms.Button
    Friend WithEvents lblPartType As System.Windows.Forms.Label
    Friend WithEvents cmbPartType As System.Windows.Forms.ComboBox
    Friend WithEvents fxgPiping As SMAP6.PartEditor.fxgEditPiping
    'NOTE: The following procedure is required by the Control Designer
    'It can be modified using the Control Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrEditPiping))
        Me.chkPiping = New System.Windows.Forms.CheckBox
        Me.nudCSCount = New System.Windows.Forms.NumericUpDown
        Me.lblCSCount = New System.Windows.Forms.Label
        Me.lblCoordSystem = New System.Windows.Forms.Label
        Me.cmbCS = New System.Windows.Forms.ComboBox
        Me.lrEditPiping = New AlleVia.Common.LangRes(Me.components)
        Me.btnShowHelp = New System.Windows.Forms.Button
        Me.fxgPiping = New SMAP6.PartEditor.fxgEditPiping
        Me.lblPartType = New System.Windows.Forms.Label
        Me.cmbPartType = New System.Windows.Forms.ComboBox
        CType(Me.nudCSCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrEditPiping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fxgPiping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkPiping
        '
        Me.chkPiping.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPiping.Location = New System.Drawing.Point(8, 7)
        Me.lrEditPiping.SetLRSable(Me.chkPiping, AlleVia.Common.LRSOption.Yes)
        Me.chkPiping.Name = "chkPiping"
        Me.chkPiping.Size = New System.Drawing.Size(376, 21)
        Me.chkPiping.TabIndex = 17
        Me.chkPiping.Text = "Piping enabled"
        '
        'nudCSCount
        '
        Me.nudCSCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudCSCount.Location = New System.Drawing.Point(389, 29)
        Me.lrEditPiping.SetLRSable(Me.nudCSCount, AlleVia.Common.LRSOption.Yes)
        Me.nudCSCount.Name = "nudCSCount"
        Me.nudCSCount.ReadOnly = True
        Me.nudCSCount.Size = New System.Drawing.Size(52, 20)
        Me.nudCSCount.TabIndex = 16
        Me.nudCSCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblCSCount
        '
        Me.lblCSCount.Location = New System.Drawing.Point(304, 32)
        Me.lrEditPiping.SetLRSable(Me.lblCSCount, AlleVia.Common.LRSOption.Yes)
        Me.lblCSCount.Name = "lblCSCount"
        Me.lblCSCount.Size = New System.Drawing.Size(80, 16)
        Me.lblCSCount.TabIndex = 15
        Me.lblCSCount.Text = "CS pairs:"
        '
        'lblCoordSystem
        '
        Me.lblCoordSystem.Location = New System.Drawing.Point(8, 32)
        Me.lrEditPiping.SetLRSable(Me.lblCoordSystem, AlleVia.Common.LRSOption.Yes)
        Me.lblCoordSystem.Name = "lblCoordSystem"
        Me.lblCoordSystem.Size = New System.Drawing.Size(132, 16)
        Me.lblCoordSystem.TabIndex = 14
        Me.lblCoordSystem.Text = "Coordinate system:"
        '
        'cmbCS
        '
        Me.cmbCS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCS.Enabled = False
        Me.cmbCS.Location = New System.Drawing.Point(144, 28)
        Me.lrEditPiping.SetLRSable(Me.cmbCS, AlleVia.Common.LRSOption.Break)
        Me.cmbCS.Name = "cmbCS"
        Me.cmbCS.Size = New System.Drawing.Size(152, 21)
        Me.cmbCS.TabIndex = 13
        '
        'lrEditPiping
        '
        Me.lrEditPiping.CallInEndInit = False
        Me.lrEditPiping.ControlClass = "ctrEditPiping"
        Me.lrEditPiping.Namespace = "SMAP6.PartEditor"
        Me.lrEditPiping.Parent = Me
        '
        'btnShowHelp
        '
        Me.btnShowHelp.Image = Global.SMAP6.PartEditor.My.Resources.Resources.Info_16
        Me.btnShowHelp.Location = New System.Drawing.Point(419, 2)
        Me.lrEditPiping.SetLRSable(Me.btnShowHelp, AlleVia.Common.LRSOption.No)
        Me.btnShowHelp.Name = "btnShowHelp"
        Me.btnShowHelp.Size = New System.Drawing.Size(24, 24)
        Me.btnShowHelp.TabIndex = 19
        Me.btnShowHelp.UseVisualStyleBackColor = True
        '
        'fxgPiping
        '
        Me.fxgPiping.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fxgPiping.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fxgPiping.BackColor = System.Drawing.Color.AliceBlue
        Me.fxgPiping.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Flat
        Me.fxgPiping.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:122;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:124;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fxgPiping.ExtendLastCol = True
        Me.fxgPiping.Location = New System.Drawing.Point(0, 85)
        Me.lrEditPiping.SetLRSable(Me.fxgPiping, AlleVia.Common.LRSOption.Yes)
        Me.fxgPiping.Name = "fxgPiping"
        Me.fxgPiping.Rows.Count = 1
        Me.fxgPiping.Rows.DefaultSize = 17
        Me.fxgPiping.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fxgPiping.Size = New System.Drawing.Size(448, 183)
        Me.fxgPiping.StyleInfo = resources.GetString("fxgPiping.StyleInfo")
        Me.fxgPiping.TabIndex = 18
        '
        'lblPartType
        '
        Me.lblPartType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPartType.Location = New System.Drawing.Point(8, 60)
        Me.lrEditPiping.SetLRSable(Me.lblPartType, AlleVia.Common.LRSOption.Yes)
        Me.lblPartType.Name = "lblPartType"
        Me.lblPartType.Size = New System.Drawing.Size(132, 16)
        Me.lblPartType.TabIndex = 22
        Me.lblPartType.Text = "Part Type:"
        '
        'cmbPartType
        '
        Me.cmbPartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPartType.Enabled = False
        Me.cmbPartType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbPartType.ItemHeight = 13
        Me.cmbPartType.Location = New System.Drawing.Point(144, 56)
        Me.lrEditPiping.SetLRSable(Me.cmbPartType, AlleVia.Common.LRSOption.Break)
        Me.cmbPartType.Name = "cmbPartType"
        Me.cmbPartType.Size = New System.Drawing.Size(152, 21)
        Me.cmbPartType.TabIndex = 21
        '
        'ctrEditPiping
        '
        Me.Controls.Add(Me.lblPartType)
        Me.Controls.Add(Me.cmbPartType)
        Me.Controls.Add(Me.btnShowHelp)
        Me.Controls.Add(Me.fxgPiping)
        Me.Controls.Add(Me.chkPiping)
        Me.Controls.Add(Me.nudCSCount)
        Me.Controls.Add(Me.lblCSCount)
        Me.Controls.Add(Me.lblCoordSystem)
        Me.Controls.Add(Me.cmbCS)
        Me.lrEditPiping.SetLRSable(Me, AlleVia.Common.LRSOption.Yes)
        Me.Name = "ctrEditPiping"
        Me.Size = New System.Drawing.Size(448, 268)
        CType(Me.nudCSCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrEditPiping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fxgPiping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
