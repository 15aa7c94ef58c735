<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PFForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents tvwCat As SMAP6.Controls.CatViewer
    Friend WithEvents grdParts As System.Windows.Forms.DataGridView
    Friend WithEvents pnlFilter As System.Windows.Forms.Panel
    Friend WithEvents cmbProp As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCmp As System.Windows.Forms.ComboBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnAction As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuPart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAction = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.splMain = New System.Windows.Forms.SplitContainer
        Me.tvwCat = New SMAP6.Controls.CatViewer
        Me.grdParts = New System.Windows.Forms.DataGridView
        Me.pnlFilter = New System.Windows.Forms.Panel
        Me.cmbProp = New System.Windows.Forms.ComboBox
        Me.cmbCmp = New System.Windows.Forms.ComboBox
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.btnFilter = New System.Windows.Forms.Button
        Me.btnAll = New System.Windows.Forms.Button
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnAction = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.mnuMain.SuspendLayout()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        CType(Me.grdParts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFilter.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPart})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(760, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuPart
        '
        Me.mnuPart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAction, Me.mnuSep1, Me.mnuClose})
        Me.mnuPart.Name = "mnuPart"
        Me.mnuPart.Text = "&Part"
        '
        'mnuAction
        '
        Me.mnuAction.Name = "mnuAction"
        Me.mnuAction.Text = "&Action"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "&Close"
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.Location = New System.Drawing.Point(0, 24)
        Me.splMain.Name = "splMain"
        Me.splMain.Panel1.Controls.Add(Me.tvwCat)
        Me.splMain.Panel2.Controls.Add(Me.grdParts)
        Me.splMain.Panel2.Controls.Add(Me.pnlFilter)
        Me.splMain.Panel2.Controls.Add(Me.pnlButtons)
        Me.splMain.Size = New System.Drawing.Size(760, 456)
        Me.splMain.SplitterDistance = 220
        Me.splMain.TabIndex = 1
        '
        'tvwCat
        '
        Me.tvwCat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwCat.HideSelection = False
        Me.tvwCat.Name = "tvwCat"
        Me.tvwCat.SaveFileName = Nothing
        Me.tvwCat.TabIndex = 0
        '
        'grdParts
        '
        Me.grdParts.AllowUserToAddRows = False
        Me.grdParts.AllowUserToDeleteRows = False
        Me.grdParts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdParts.MultiSelect = False
        Me.grdParts.Name = "grdParts"
        Me.grdParts.ReadOnly = True
        Me.grdParts.RowHeadersVisible = False
        Me.grdParts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdParts.TabIndex = 1
        '
        'pnlFilter
        '
        Me.pnlFilter.Controls.Add(Me.cmbProp)
        Me.pnlFilter.Controls.Add(Me.cmbCmp)
        Me.pnlFilter.Controls.Add(Me.txtValue)
        Me.pnlFilter.Controls.Add(Me.btnFilter)
        Me.pnlFilter.Controls.Add(Me.btnAll)
        Me.pnlFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilter.Name = "pnlFilter"
        Me.pnlFilter.Size = New System.Drawing.Size(536, 32)
        Me.pnlFilter.TabIndex = 0
        '
        'cmbProp
        '
        Me.cmbProp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProp.Location = New System.Drawing.Point(4, 5)
        Me.cmbProp.Name = "cmbProp"
        Me.cmbProp.Size = New System.Drawing.Size(160, 21)
        Me.cmbProp.TabIndex = 0
        '
        'cmbCmp
        '
        Me.cmbCmp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCmp.Items.AddRange(New Object() {"=", "<>", "<", "<=", ">", ">=", "begins", "contains", "like"})
        Me.cmbCmp.Location = New System.Drawing.Point(168, 5)
        Me.cmbCmp.Name = "cmbCmp"
        Me.cmbCmp.Size = New System.Drawing.Size(72, 21)
        Me.cmbCmp.TabIndex = 1
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(244, 5)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(120, 20)
        Me.txtValue.TabIndex = 2
        '
        'btnFilter
        '
        Me.btnFilter.Location = New System.Drawing.Point(368, 4)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(72, 23)
        Me.btnFilter.TabIndex = 3
        Me.btnFilter.Text = "Filter"
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(444, 4)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(72, 23)
        Me.btnAll.TabIndex = 4
        Me.btnAll.Text = "All"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnAction)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(536, 36)
        Me.pnlButtons.TabIndex = 2
        '
        'btnAction
        '
        Me.btnAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAction.Location = New System.Drawing.Point(376, 6)
        Me.btnAction.Name = "btnAction"
        Me.btnAction.Size = New System.Drawing.Size(76, 24)
        Me.btnAction.TabIndex = 0
        Me.btnAction.Text = "Action"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(456, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(76, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Close"
        '
        'PFForm
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(760, 480)
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "PFForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        Me.splMain.ResumeLayout(False)
        CType(Me.grdParts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFilter.ResumeLayout(False)
        Me.pnlFilter.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
