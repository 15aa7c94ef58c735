Partial Class ctrEditBC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents chkBC As System.Windows.Forms.CheckBox
    Friend WithEvents lblBCType As System.Windows.Forms.Label
    Friend WithEvents cmbBCType As System.Windows.Forms.ComboBox
    Friend WithEvents lrEditBC As AlleVia.Common.LangRes
    Friend WithEvents btnShowHelp As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrEditBC))
        Me.chkBC = New System.Windows.Forms.CheckBox
        Me.lblBCType = New System.Windows.Forms.Label
        Me.cmbBCType = New System.Windows.Forms.ComboBox
        Me.lrEditBC = New AlleVia.Common.LangRes(Me.components)
        Me.lblPartType = New System.Windows.Forms.Label
        Me.cmbPartType = New System.Windows.Forms.ComboBox
        Me.tlpPartType = New System.Windows.Forms.TableLayoutPanel
        Me.cmbPT2 = New System.Windows.Forms.ComboBox
        Me.cmbPT1 = New System.Windows.Forms.ComboBox
        Me.lblDot1 = New System.Windows.Forms.Label
        Me.cmbPT3 = New System.Windows.Forms.ComboBox
        Me.lblDot2 = New System.Windows.Forms.Label
        Me.btnShowHelp = New System.Windows.Forms.Button
        Me.fxgBC = New SMAP6.PartEditor.fxgEditBC
        CType(Me.lrEditBC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpPartType.SuspendLayout()
        CType(Me.fxgBC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkBC
        '
        Me.chkBC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkBC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chkBC.Location = New System.Drawing.Point(8, 8)
        Me.lrEditBC.SetLRSable(Me.chkBC, AlleVia.Common.LRSOption.Yes)
        Me.chkBC.Name = "chkBC"
        Me.chkBC.Size = New System.Drawing.Size(388, 20)
        Me.chkBC.TabIndex = 16
        Me.chkBC.Text = "BC enabled"
        '
        'lblBCType
        '
        Me.lblBCType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBCType.Location = New System.Drawing.Point(8, 32)
        Me.lrEditBC.SetLRSable(Me.lblBCType, AlleVia.Common.LRSOption.Yes)
        Me.lblBCType.Name = "lblBCType"
        Me.lblBCType.Size = New System.Drawing.Size(132, 16)
        Me.lblBCType.TabIndex = 15
        Me.lblBCType.Text = "BC Type:"
        '
        'cmbBCType
        '
        Me.cmbBCType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBCType.Enabled = False
        Me.cmbBCType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbBCType.ItemHeight = 13
        Me.cmbBCType.Location = New System.Drawing.Point(144, 28)
        Me.lrEditBC.SetLRSable(Me.cmbBCType, AlleVia.Common.LRSOption.Break)
        Me.cmbBCType.Name = "cmbBCType"
        Me.cmbBCType.Size = New System.Drawing.Size(164, 21)
        Me.cmbBCType.TabIndex = 14
        '
        'lrEditBC
        '
        Me.lrEditBC.CallInEndInit = False
        Me.lrEditBC.ControlClass = "ctrEditBC"
        Me.lrEditBC.Namespace = "SMAP6.PartEditor"
        Me.lrEditBC.Parent = Me
        '
        'lblPartType
        '
        Me.lblPartType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPartType.Location = New System.Drawing.Point(8, 60)
        Me.lrEditBC.SetLRSable(Me.lblPartType, AlleVia.Common.LRSOption.Yes)
        Me.lblPartType.Name = "lblPartType"
        Me.lblPartType.Size = New System.Drawing.Size(132, 16)
        Me.lblPartType.TabIndex = 20
        Me.lblPartType.Text = "Part Type:"
        '
        'cmbPartType
        '
        Me.cmbPartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPartType.Enabled = False
        Me.cmbPartType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbPartType.ItemHeight = 13
        Me.cmbPartType.Location = New System.Drawing.Point(144, 56)
        Me.lrEditBC.SetLRSable(Me.cmbPartType, AlleVia.Common.LRSOption.Break)
        Me.cmbPartType.Name = "cmbPartType"
        Me.cmbPartType.Size = New System.Drawing.Size(164, 21)
        Me.cmbPartType.TabIndex = 19
        '
        'tlpPartType
        '
        Me.tlpPartType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpPartType.ColumnCount = 5
        Me.tlpPartType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpPartType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpPartType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlpPartType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpPartType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlpPartType.Controls.Add(Me.cmbPT2, 2, 0)
        Me.tlpPartType.Controls.Add(Me.cmbPT1, 0, 0)
        Me.tlpPartType.Controls.Add(Me.lblDot1, 1, 0)
        Me.tlpPartType.Controls.Add(Me.cmbPT3, 4, 0)
        Me.tlpPartType.Controls.Add(Me.lblDot2, 3, 0)
        Me.tlpPartType.Enabled = False
        Me.tlpPartType.Location = New System.Drawing.Point(142, 53)
        Me.lrEditBC.SetLRSable(Me.tlpPartType, AlleVia.Common.LRSOption.Yes)
        Me.tlpPartType.Name = "tlpPartType"
        Me.tlpPartType.RowCount = 1
        Me.tlpPartType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPartType.Size = New System.Drawing.Size(370, 27)
        Me.tlpPartType.TabIndex = 21
        Me.tlpPartType.Visible = False
        '
        'cmbPT2
        '
        Me.cmbPT2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbPT2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPT2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbPT2.ItemHeight = 13
        Me.cmbPT2.Location = New System.Drawing.Point(131, 3)
        Me.lrEditBC.SetLRSable(Me.cmbPT2, AlleVia.Common.LRSOption.No)
        Me.cmbPT2.Name = "cmbPT2"
        Me.cmbPT2.Size = New System.Drawing.Size(107, 21)
        Me.cmbPT2.TabIndex = 24
        '
        'cmbPT1
        '
        Me.cmbPT1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbPT1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPT1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbPT1.ItemHeight = 13
        Me.cmbPT1.Location = New System.Drawing.Point(3, 3)
        Me.lrEditBC.SetLRSable(Me.cmbPT1, AlleVia.Common.LRSOption.No)
        Me.cmbPT1.Name = "cmbPT1"
        Me.cmbPT1.Size = New System.Drawing.Size(107, 21)
        Me.cmbPT1.TabIndex = 15
        '
        'lblDot1
        '
        Me.lblDot1.AutoSize = True
        Me.lblDot1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDot1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDot1.Location = New System.Drawing.Point(116, 0)
        Me.lrEditBC.SetLRSable(Me.lblDot1, AlleVia.Common.LRSOption.No)
        Me.lblDot1.Name = "lblDot1"
        Me.lblDot1.Size = New System.Drawing.Size(9, 27)
        Me.lblDot1.TabIndex = 22
        Me.lblDot1.Text = "."
        Me.lblDot1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbPT3
        '
        Me.cmbPT3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbPT3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPT3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbPT3.ItemHeight = 13
        Me.cmbPT3.Location = New System.Drawing.Point(259, 3)
        Me.lrEditBC.SetLRSable(Me.cmbPT3, AlleVia.Common.LRSOption.No)
        Me.cmbPT3.Name = "cmbPT3"
        Me.cmbPT3.Size = New System.Drawing.Size(108, 21)
        Me.cmbPT3.TabIndex = 25
        '
        'lblDot2
        '
        Me.lblDot2.AutoSize = True
        Me.lblDot2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDot2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDot2.Location = New System.Drawing.Point(244, 0)
        Me.lrEditBC.SetLRSable(Me.lblDot2, AlleVia.Common.LRSOption.No)
        Me.lblDot2.Name = "lblDot2"
        Me.lblDot2.Size = New System.Drawing.Size(9, 27)
        Me.lblDot2.TabIndex = 23
        Me.lblDot2.Text = "."
        Me.lblDot2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnShowHelp
        '
        Me.btnShowHelp.Image = Global.SMAP6.PartEditor.My.Resources.Resources.Info_16
        Me.btnShowHelp.Location = New System.Drawing.Point(419, 2)
        Me.lrEditBC.SetLRSable(Me.btnShowHelp, AlleVia.Common.LRSOption.No)
        Me.btnShowHelp.Name = "btnShowHelp"
        Me.btnShowHelp.Size = New System.Drawing.Size(24, 24)
        Me.btnShowHelp.TabIndex = 18
        Me.btnShowHelp.UseVisualStyleBackColor = True
        '
        'fxgBC
        '
        Me.fxgBC.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fxgBC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fxgBC.BackColor = System.Drawing.Color.LightSalmon
        Me.fxgBC.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Flat
        Me.fxgBC.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:122;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:124;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fxgBC.ExtendLastCol = True
        Me.fxgBC.Location = New System.Drawing.Point(0, 85)
        Me.lrEditBC.SetLRSable(Me.fxgBC, AlleVia.Common.LRSOption.Yes)
        Me.fxgBC.Name = "fxgBC"
        Me.fxgBC.Rows.Count = 1
        Me.fxgBC.Rows.DefaultSize = 17
        Me.fxgBC.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fxgBC.Size = New System.Drawing.Size(517, 198)
        Me.fxgBC.StyleInfo = resources.GetString("fxgBC.StyleInfo")
        Me.fxgBC.TabIndex = 17
        '
        'ctrEditBC
        '
        Me.Controls.Add(Me.lblPartType)
        Me.Controls.Add(Me.cmbPartType)
        Me.Controls.Add(Me.btnShowHelp)
        Me.Controls.Add(Me.fxgBC)
        Me.Controls.Add(Me.chkBC)
        Me.Controls.Add(Me.lblBCType)
        Me.Controls.Add(Me.cmbBCType)
        Me.Controls.Add(Me.tlpPartType)
        Me.lrEditBC.SetLRSable(Me, AlleVia.Common.LRSOption.Yes)
        Me.Name = "ctrEditBC"
        Me.Size = New System.Drawing.Size(517, 286)
        CType(Me.lrEditBC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpPartType.ResumeLayout(False)
        Me.tlpPartType.PerformLayout()
        CType(Me.fxgBC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fxgBC As SMAP6.PartEditor.fxgEditBC
    Friend WithEvents lblPartType As System.Windows.Forms.Label
    Friend WithEvents cmbPartType As System.Windows.Forms.ComboBox
    Friend WithEvents tlpPartType As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmbPT3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbPT2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblDot2 As System.Windows.Forms.Label
    Friend WithEvents cmbPT1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblDot1 As System.Windows.Forms.Label

End Class
