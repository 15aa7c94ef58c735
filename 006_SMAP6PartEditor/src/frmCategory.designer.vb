Imports SMAP6.Base.StdCodeHelper

Partial Class frmCategory
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grbDBCategories As System.Windows.Forms.GroupBox
    Friend WithEvents lblSpecification As System.Windows.Forms.Label
    Friend WithEvents txtSpecification As System.Windows.Forms.TextBox
    Friend WithEvents tvwCat As SMAP6.Controls.CatViewer
    Friend WithEvents lblNorm As System.Windows.Forms.Label
    Friend WithEvents cmbNorm As System.Windows.Forms.ComboBox
    Friend WithEvents ttp As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCategory))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grbDBCategories = New System.Windows.Forms.GroupBox
        Me.tlbCats = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.cmdNew = New C1.Win.C1Command.C1Command
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.cmdRename = New C1.Win.C1Command.C1Command
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.cmdDelete = New C1.Win.C1Command.C1Command
        Me.tvwCat = New SMAP6.Controls.CatViewer
        Me.lblSpecification = New System.Windows.Forms.Label
        Me.txtSpecification = New System.Windows.Forms.TextBox
        Me.lblNorm = New System.Windows.Forms.Label
        Me.cmbNorm = New System.Windows.Forms.ComboBox
        Me.ttp = New System.Windows.Forms.ToolTip(Me.components)
        Me.lrCategory = New AlleVia.Common.LangRes(Me.components)
        Me.cmhCategory = New C1.Win.C1Command.C1CommandHolder
        Me.ctmCategory = New C1.Win.C1Command.C1ContextMenu
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
        Me.grbDBCategories.SuspendLayout()
        CType(Me.lrCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmhCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(152, 386)
        Me.lrCategory.SetLRSable(Me.btnOK, AlleVia.Common.LRSOption.Yes)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(128, 28)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(16, 386)
        Me.lrCategory.SetLRSable(Me.btnCancel, AlleVia.Common.LRSOption.Yes)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(128, 28)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'grbDBCategories
        '
        Me.grbDBCategories.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbDBCategories.Controls.Add(Me.tlbCats)
        Me.grbDBCategories.Controls.Add(Me.tvwCat)
        Me.grbDBCategories.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grbDBCategories.Location = New System.Drawing.Point(4, 6)
        Me.lrCategory.SetLRSable(Me.grbDBCategories, AlleVia.Common.LRSOption.Yes)
        Me.grbDBCategories.Name = "grbDBCategories"
        Me.grbDBCategories.Size = New System.Drawing.Size(288, 270)
        Me.grbDBCategories.TabIndex = 6
        Me.grbDBCategories.TabStop = False
        Me.grbDBCategories.Text = "Database categories"
        '
        'tlbCats
        '
        Me.tlbCats.AccessibleName = "Tool Bar"
        Me.tlbCats.AutoSize = False
        Me.tlbCats.ButtonAlign = System.Drawing.StringAlignment.Near
        Me.tlbCats.ButtonWidth = 32
        Me.tlbCats.CommandHolder = Nothing
        Me.tlbCats.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink3})
        Me.tlbCats.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlbCats.Location = New System.Drawing.Point(3, 17)
        Me.lrCategory.SetLRSable(Me.tlbCats, AlleVia.Common.LRSOption.No)
        Me.tlbCats.MinButtonSize = 32
        Me.tlbCats.Movable = False
        Me.tlbCats.Name = "tlbCats"
        Me.tlbCats.Size = New System.Drawing.Size(282, 32)
        Me.tlbCats.Text = "C1ToolBar1"
        Me.tlbCats.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.cmdNew
        Me.lrCategory.SetLRSable(Me.C1CommandLink1, AlleVia.Common.LRSOption.No)
        '
        'cmdNew
        '
        Me.cmdNew.Icon = CType(resources.GetObject("cmdNew.Icon"), System.Drawing.Icon)
        Me.lrCategory.SetLRSable(Me.cmdNew, AlleVia.Common.LRSOption.Yes)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Text = "New"
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.cmdRename
        Me.lrCategory.SetLRSable(Me.C1CommandLink2, AlleVia.Common.LRSOption.No)
        Me.C1CommandLink2.SortOrder = 1
        '
        'cmdRename
        '
        Me.cmdRename.Icon = CType(resources.GetObject("cmdRename.Icon"), System.Drawing.Icon)
        Me.lrCategory.SetLRSable(Me.cmdRename, AlleVia.Common.LRSOption.Yes)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Text = "Rename"
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.cmdDelete
        Me.lrCategory.SetLRSable(Me.C1CommandLink3, AlleVia.Common.LRSOption.No)
        Me.C1CommandLink3.SortOrder = 2
        '
        'cmdDelete
        '
        Me.cmdDelete.Icon = CType(resources.GetObject("cmdDelete.Icon"), System.Drawing.Icon)
        Me.lrCategory.SetLRSable(Me.cmdDelete, AlleVia.Common.LRSOption.Yes)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Text = "Delete"
        '
        'tvwCat
        '
        Me.tvwCat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvwCat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmhCategory.SetC1ContextMenu(Me.tvwCat, Me.ctmCategory)
        Me.tvwCat.HideSelection = False
        Me.tvwCat.Location = New System.Drawing.Point(8, 55)
        Me.lrCategory.SetLRSable(Me.tvwCat, AlleVia.Common.LRSOption.Yes)
        Me.tvwCat.Name = "tvwCat"
        Me.tvwCat.SaveFileName = Nothing
        Me.tvwCat.Size = New System.Drawing.Size(272, 205)
        Me.tvwCat.TabIndex = 7
        '
        'lblSpecification
        '
        Me.lblSpecification.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSpecification.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblSpecification.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSpecification.Location = New System.Drawing.Point(16, 290)
        Me.lrCategory.SetLRSable(Me.lblSpecification, AlleVia.Common.LRSOption.Yes)
        Me.lblSpecification.Name = "lblSpecification"
        Me.lblSpecification.Size = New System.Drawing.Size(264, 16)
        Me.lblSpecification.TabIndex = 8
        Me.lblSpecification.Text = "Specification:"
        '
        'txtSpecification
        '
        Me.txtSpecification.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSpecification.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSpecification.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSpecification.Location = New System.Drawing.Point(16, 306)
        Me.lrCategory.SetLRSable(Me.txtSpecification, AlleVia.Common.LRSOption.Break)
        Me.txtSpecification.Name = "txtSpecification"
        Me.txtSpecification.ReadOnly = True
        Me.txtSpecification.Size = New System.Drawing.Size(264, 21)
        Me.txtSpecification.TabIndex = 7
        '
        'lblNorm
        '
        Me.lblNorm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNorm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNorm.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNorm.Location = New System.Drawing.Point(16, 334)
        Me.lrCategory.SetLRSable(Me.lblNorm, AlleVia.Common.LRSOption.Yes)
        Me.lblNorm.Name = "lblNorm"
        Me.lblNorm.Size = New System.Drawing.Size(264, 16)
        Me.lblNorm.TabIndex = 10
        Me.lblNorm.Text = "Norm:"
        '
        'cmbNorm
        '
        Me.cmbNorm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbNorm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNorm.Enabled = False
        Me.cmbNorm.Location = New System.Drawing.Point(16, 350)
        Me.lrCategory.SetLRSable(Me.cmbNorm, AlleVia.Common.LRSOption.Break)
        Me.cmbNorm.Name = "cmbNorm"
        Me.cmbNorm.Size = New System.Drawing.Size(264, 21)
        Me.cmbNorm.TabIndex = 11
        '
        'ttp
        '
        Me.lrCategory.SetLRSable(Me.ttp, AlleVia.Common.LRSOption.Yes)
        '
        'lrCategory
        '
        Me.lrCategory.ControlClass = "frmCategory"
        Me.lrCategory.Namespace = "SMAP6.PartEditor"
        Me.lrCategory.Parent = Me
        '
        'cmhCategory
        '
        Me.cmhCategory.Commands.Add(Me.cmdNew)
        Me.cmhCategory.Commands.Add(Me.cmdRename)
        Me.cmhCategory.Commands.Add(Me.cmdDelete)
        Me.cmhCategory.Commands.Add(Me.ctmCategory)
        Me.lrCategory.SetLRSable(Me.cmhCategory, AlleVia.Common.LRSOption.No)
        Me.cmhCategory.Owner = Me
        '
        'ctmCategory
        '
        Me.ctmCategory.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink5, Me.C1CommandLink6, Me.C1CommandLink7})
        Me.ctmCategory.HideNonRecentLinks = False
        Me.lrCategory.SetLRSable(Me.ctmCategory, AlleVia.Common.LRSOption.No)
        Me.ctmCategory.Name = "ctmCategory"
        Me.ctmCategory.Text = "Category"
        Me.ctmCategory.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink5.Command = Me.cmdNew
        Me.lrCategory.SetLRSable(Me.C1CommandLink5, AlleVia.Common.LRSOption.No)
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink6.Command = Me.cmdRename
        Me.lrCategory.SetLRSable(Me.C1CommandLink6, AlleVia.Common.LRSOption.No)
        Me.C1CommandLink6.SortOrder = 1
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink7.Command = Me.cmdDelete
        Me.lrCategory.SetLRSable(Me.C1CommandLink7, AlleVia.Common.LRSOption.Yes)
        Me.C1CommandLink7.SortOrder = 2
        '
        'frmCategory
        '
        Me.ClientSize = New System.Drawing.Size(296, 423)
        Me.Controls.Add(Me.cmbNorm)
        Me.Controls.Add(Me.lblNorm)
        Me.Controls.Add(Me.lblSpecification)
        Me.Controls.Add(Me.txtSpecification)
        Me.Controls.Add(Me.grbDBCategories)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.lrCategory.SetLRSable(Me, AlleVia.Common.LRSOption.Yes)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(304, 450)
        Me.Name = "frmCategory"
        Me.Text = "Category"
        Me.TopMost = True
        Me.grbDBCategories.ResumeLayout(False)
        CType(Me.lrCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmhCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lrCategory As AlleVia.Common.LangRes
    Friend WithEvents tlbCats As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents cmhCategory As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents cmdNew As C1.Win.C1Command.C1Command
    Friend WithEvents cmdRename As C1.Win.C1Command.C1Command
    Friend WithEvents cmdDelete As C1.Win.C1Command.C1Command
    Friend WithEvents ctmCategory As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
End Class
