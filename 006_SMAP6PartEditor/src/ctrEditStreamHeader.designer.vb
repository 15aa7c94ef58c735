Imports System.Windows
Imports AlleVia.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrEditStreamHeader
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If frmCat IsNot Nothing Then
            frmCat.Dispose()
            frmCat = Nothing
        End If
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtPartName As System.Windows.Forms.TextBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents cmbPriority As System.Windows.Forms.ComboBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents txtCategory As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectCat As System.Windows.Forms.Button
    Friend WithEvents ttpEdit As System.Windows.Forms.ToolTip
    Friend WithEvents btnVisNav As System.Windows.Forms.Button
    Friend WithEvents lblVisNav As System.Windows.Forms.Label
    Friend WithEvents btnPreviewCode As System.Windows.Forms.Button
    Friend WithEvents lblPreviewCode As System.Windows.Forms.Label
    Friend WithEvents txtPreviewCode As System.Windows.Forms.TextBox
    Friend WithEvents lrEditStreamHeader As AlleVia.Common.LangRes
    Friend WithEvents txtVisNav As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.cmbPriority = New System.Windows.Forms.ComboBox
        Me.lblPriority = New System.Windows.Forms.Label
        Me.txtVersion = New System.Windows.Forms.TextBox
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblFile = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtPartName = New System.Windows.Forms.TextBox
        Me.lblCategory = New System.Windows.Forms.Label
        Me.txtCategory = New System.Windows.Forms.TextBox
        Me.btnSelectCat = New System.Windows.Forms.Button
        Me.ttpEdit = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnVisNav = New System.Windows.Forms.Button
        Me.lblVisNav = New System.Windows.Forms.Label
        Me.txtVisNav = New System.Windows.Forms.TextBox
        Me.btnPreviewCode = New System.Windows.Forms.Button
        Me.lblPreviewCode = New System.Windows.Forms.Label
        Me.txtPreviewCode = New System.Windows.Forms.TextBox
        Me.lrEditStreamHeader = New AlleVia.Common.LangRes(Me.components)
        CType(Me.lrEditStreamHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpDate.Location = New System.Drawing.Point(284, 200)
        Me.lrEditStreamHeader.SetLRSable(Me.dtpDate, AlleVia.Common.LRSOption.Yes)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(136, 21)
        Me.dtpDate.TabIndex = 15
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblDate.Location = New System.Drawing.Point(284, 184)
        Me.lrEditStreamHeader.SetLRSable(Me.lblDate, AlleVia.Common.LRSOption.Yes)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(136, 16)
        Me.lblDate.TabIndex = 14
        Me.lblDate.Text = "Date:"
        '
        'cmbPriority
        '
        Me.cmbPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPriority.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbPriority.ItemHeight = 13
        Me.cmbPriority.Location = New System.Drawing.Point(136, 200)
        Me.lrEditStreamHeader.SetLRSable(Me.cmbPriority, AlleVia.Common.LRSOption.Break)
        Me.cmbPriority.MaxDropDownItems = 10
        Me.cmbPriority.Name = "cmbPriority"
        Me.cmbPriority.Size = New System.Drawing.Size(142, 21)
        Me.cmbPriority.TabIndex = 13
        '
        'lblPriority
        '
        Me.lblPriority.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPriority.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPriority.Location = New System.Drawing.Point(140, 184)
        Me.lrEditStreamHeader.SetLRSable(Me.lblPriority, AlleVia.Common.LRSOption.Yes)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(132, 16)
        Me.lblPriority.TabIndex = 12
        Me.lblPriority.Text = "Priority:"
        '
        'txtVersion
        '
        Me.txtVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtVersion.Location = New System.Drawing.Point(4, 200)
        Me.lrEditStreamHeader.SetLRSable(Me.txtVersion, AlleVia.Common.LRSOption.Break)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(124, 21)
        Me.txtVersion.TabIndex = 11
        '
        'lblVersion
        '
        Me.lblVersion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(8, 184)
        Me.lrEditStreamHeader.SetLRSable(Me.lblVersion, AlleVia.Common.LRSOption.Yes)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(120, 16)
        Me.lblVersion.TabIndex = 10
        Me.lblVersion.Text = "Version:"
        '
        'lblFile
        '
        Me.lblFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFile.Location = New System.Drawing.Point(8, 140)
        Me.lrEditStreamHeader.SetLRSable(Me.lblFile, AlleVia.Common.LRSOption.Yes)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(412, 16)
        Me.lblFile.TabIndex = 7
        Me.lblFile.Text = "File name:"
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFileName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(4, 156)
        Me.lrEditStreamHeader.SetLRSable(Me.txtFileName, AlleVia.Common.LRSOption.Break)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(416, 21)
        Me.txtFileName.TabIndex = 6
        '
        'lblName
        '
        Me.lblName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblName.Location = New System.Drawing.Point(8, 96)
        Me.lrEditStreamHeader.SetLRSable(Me.lblName, AlleVia.Common.LRSOption.Yes)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(412, 16)
        Me.lblName.TabIndex = 5
        Me.lblName.Text = "Part name:"
        '
        'txtPartName
        '
        Me.txtPartName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPartName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPartName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPartName.Location = New System.Drawing.Point(4, 112)
        Me.lrEditStreamHeader.SetLRSable(Me.txtPartName, AlleVia.Common.LRSOption.Break)
        Me.txtPartName.Name = "txtPartName"
        Me.txtPartName.Size = New System.Drawing.Size(416, 21)
        Me.txtPartName.TabIndex = 4
        '
        'lblCategory
        '
        Me.lblCategory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCategory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCategory.Location = New System.Drawing.Point(8, 8)
        Me.lrEditStreamHeader.SetLRSable(Me.lblCategory, AlleVia.Common.LRSOption.Yes)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(412, 16)
        Me.lblCategory.TabIndex = 17
        Me.lblCategory.Text = "Full category:"
        '
        'txtCategory
        '
        Me.txtCategory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtCategory.Location = New System.Drawing.Point(4, 24)
        Me.lrEditStreamHeader.SetLRSable(Me.txtCategory, AlleVia.Common.LRSOption.Break)
        Me.txtCategory.Name = "txtCategory"
        Me.txtCategory.ReadOnly = True
        Me.txtCategory.Size = New System.Drawing.Size(394, 21)
        Me.txtCategory.TabIndex = 16
        '
        'btnSelectCat
        '
        Me.btnSelectCat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectCat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectCat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnSelectCat.Location = New System.Drawing.Point(396, 24)
        Me.lrEditStreamHeader.SetLRSable(Me.btnSelectCat, AlleVia.Common.LRSOption.Yes)
        Me.btnSelectCat.Name = "btnSelectCat"
        Me.btnSelectCat.Size = New System.Drawing.Size(24, 21)
        Me.btnSelectCat.TabIndex = 18
        Me.btnSelectCat.Text = ".."
        Me.btnSelectCat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ttpEdit
        '
        Me.lrEditStreamHeader.SetLRSable(Me.ttpEdit, LRSOption.Yes)
        '
        'btnVisNav
        '
        Me.btnVisNav.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVisNav.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnVisNav.Location = New System.Drawing.Point(254, 68)
        Me.lrEditStreamHeader.SetLRSable(Me.btnVisNav, AlleVia.Common.LRSOption.Yes)
        Me.btnVisNav.Name = "btnVisNav"
        Me.btnVisNav.Size = New System.Drawing.Size(24, 21)
        Me.btnVisNav.TabIndex = 21
        Me.btnVisNav.Text = ".."
        Me.btnVisNav.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVisNav
        '
        Me.lblVisNav.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblVisNav.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblVisNav.Location = New System.Drawing.Point(8, 52)
        Me.lrEditStreamHeader.SetLRSable(Me.lblVisNav, AlleVia.Common.LRSOption.Yes)
        Me.lblVisNav.Name = "lblVisNav"
        Me.lblVisNav.Size = New System.Drawing.Size(270, 16)
        Me.lblVisNav.TabIndex = 20
        Me.lblVisNav.Text = "Visual navigation category:"
        '
        'txtVisNav
        '
        Me.txtVisNav.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVisNav.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtVisNav.Location = New System.Drawing.Point(4, 68)
        Me.lrEditStreamHeader.SetLRSable(Me.txtVisNav, AlleVia.Common.LRSOption.Break)
        Me.txtVisNav.Name = "txtVisNav"
        Me.txtVisNav.ReadOnly = True
        Me.txtVisNav.Size = New System.Drawing.Size(254, 21)
        Me.txtVisNav.TabIndex = 19
        '
        'btnPreviewCode
        '
        Me.btnPreviewCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreviewCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreviewCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnPreviewCode.Location = New System.Drawing.Point(396, 68)
        Me.lrEditStreamHeader.SetLRSable(Me.btnPreviewCode, AlleVia.Common.LRSOption.Yes)
        Me.btnPreviewCode.Name = "btnPreviewCode"
        Me.btnPreviewCode.Size = New System.Drawing.Size(24, 21)
        Me.btnPreviewCode.TabIndex = 24
        Me.btnPreviewCode.Text = ".."
        Me.btnPreviewCode.Enabled = False
        Me.btnPreviewCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPreviewCode
        '
        Me.lblPreviewCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPreviewCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPreviewCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPreviewCode.Location = New System.Drawing.Point(287, 52)
        Me.lrEditStreamHeader.SetLRSable(Me.lblPreviewCode, AlleVia.Common.LRSOption.Yes)
        Me.lblPreviewCode.Name = "lblPreviewCode"
        Me.lblPreviewCode.Size = New System.Drawing.Size(133, 16)
        Me.lblPreviewCode.TabIndex = 23
        Me.lblPreviewCode.Text = "Preview code:"
        '
        'txtPreviewCode
        '
        Me.txtPreviewCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPreviewCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPreviewCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPreviewCode.Location = New System.Drawing.Point(287, 68)
        Me.lrEditStreamHeader.SetLRSable(Me.txtPreviewCode, AlleVia.Common.LRSOption.Break)
        Me.txtPreviewCode.Name = "txtPreviewCode"
        Me.txtPreviewCode.Size = New System.Drawing.Size(111, 21)
        Me.txtPreviewCode.TabIndex = 22
        '
        'lrEditStreamHeader
        '
        Me.lrEditStreamHeader.CallInEndInit = False
        Me.lrEditStreamHeader.ControlClass = "ctrEditStreamHeader"
        Me.lrEditStreamHeader.Namespace = "SMAP6.PartEditor"
        Me.lrEditStreamHeader.Parent = Me
        '
        'ctrEditStreamHeader
        '
        Me.Controls.Add(Me.btnPreviewCode)
        Me.Controls.Add(Me.lblPreviewCode)
        Me.Controls.Add(Me.txtPreviewCode)
        Me.Controls.Add(Me.btnVisNav)
        Me.Controls.Add(Me.lblVisNav)
        Me.Controls.Add(Me.txtVisNav)
        Me.Controls.Add(Me.btnSelectCat)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.txtCategory)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.txtPartName)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.lblPriority)
        Me.Controls.Add(Me.cmbPriority)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.lblDate)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lrEditStreamHeader.SetLRSable(Me, AlleVia.Common.LRSOption.Yes)
        Me.Name = "ctrEditStreamHeader"
        Me.Size = New System.Drawing.Size(428, 232)
        CType(Me.lrEditStreamHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
