Partial Class frmQuestion
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents btnNoall As System.Windows.Forms.Button
    Public WithEvents btnNo As System.Windows.Forms.Button
    Public WithEvents btnYesAll As System.Windows.Forms.Button
    Public WithEvents btnYes As System.Windows.Forms.Button
    Public WithEvents lblText As System.Windows.Forms.Label
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents grpWarn As System.Windows.Forms.GroupBox
    Public WithEvents grpFile As System.Windows.Forms.GroupBox
    Friend WithEvents lrQuestion As AlleVia.Common.LangRes
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnNoall = New System.Windows.Forms.Button
        Me.btnNo = New System.Windows.Forms.Button
        Me.btnYesAll = New System.Windows.Forms.Button
        Me.btnYes = New System.Windows.Forms.Button
        Me.grpWarn = New System.Windows.Forms.GroupBox
        Me.lblText = New System.Windows.Forms.Label
        Me.grpFile = New System.Windows.Forms.GroupBox
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lrQuestion = New AlleVia.Common.LangRes(Me.components)
        Me.grpWarn.SuspendLayout()
        Me.grpFile.SuspendLayout()
        CType(Me.lrQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnNoall
        '
        Me.btnNoall.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNoall.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.btnNoall.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNoall.Location = New System.Drawing.Point(12, 124)
        Me.lrQuestion.SetLRSable(Me.btnNoall, AlleVia.Common.LRSOption.Yes)
        Me.btnNoall.Name = "btnNoall"
        Me.btnNoall.Size = New System.Drawing.Size(104, 28)
        Me.btnNoall.TabIndex = 2
        Me.btnNoall.Text = "New for all"
        '
        'btnNo
        '
        Me.btnNo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNo.Location = New System.Drawing.Point(236, 124)
        Me.lrQuestion.SetLRSable(Me.btnNo, AlleVia.Common.LRSOption.Yes)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(104, 28)
        Me.btnNo.TabIndex = 4
        Me.btnNo.Text = "New"
        '
        'btnYesAll
        '
        Me.btnYesAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnYesAll.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnYesAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnYesAll.Location = New System.Drawing.Point(124, 124)
        Me.lrQuestion.SetLRSable(Me.btnYesAll, AlleVia.Common.LRSOption.Yes)
        Me.btnYesAll.Name = "btnYesAll"
        Me.btnYesAll.Size = New System.Drawing.Size(104, 28)
        Me.btnYesAll.TabIndex = 3
        Me.btnYesAll.Text = "Yes for all"
        '
        'btnYes
        '
        Me.btnYes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnYes.Location = New System.Drawing.Point(348, 124)
        Me.lrQuestion.SetLRSable(Me.btnYes, AlleVia.Common.LRSOption.Yes)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(104, 28)
        Me.btnYes.TabIndex = 5
        Me.btnYes.Text = "Yes"
        '
        'grpWarn
        '
        Me.grpWarn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpWarn.BackColor = System.Drawing.SystemColors.Control
        Me.grpWarn.Controls.Add(Me.lblText)
        Me.grpWarn.ForeColor = System.Drawing.Color.OrangeRed
        Me.grpWarn.Location = New System.Drawing.Point(8, 52)
        Me.lrQuestion.SetLRSable(Me.grpWarn, AlleVia.Common.LRSOption.Yes)
        Me.grpWarn.Name = "grpWarn"
        Me.grpWarn.Size = New System.Drawing.Size(448, 64)
        Me.grpWarn.TabIndex = 1
        Me.grpWarn.TabStop = False
        Me.grpWarn.Text = "Warning"
        '
        'lblText
        '
        Me.lblText.BackColor = System.Drawing.SystemColors.Control
        Me.lblText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblText.Location = New System.Drawing.Point(3, 17)
        Me.lrQuestion.SetLRSable(Me.lblText, AlleVia.Common.LRSOption.Yes)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(442, 44)
        Me.lblText.TabIndex = 0
        Me.lblText.Text = "This document seems to be allready imported. Do you want to use previously import" & _
            "ed file?"
        '
        'grpFile
        '
        Me.grpFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFile.BackColor = System.Drawing.SystemColors.Control
        Me.grpFile.Controls.Add(Me.txtFile)
        Me.grpFile.ForeColor = System.Drawing.Color.OrangeRed
        Me.grpFile.Location = New System.Drawing.Point(8, 8)
        Me.lrQuestion.SetLRSable(Me.grpFile, AlleVia.Common.LRSOption.Yes)
        Me.grpFile.Name = "grpFile"
        Me.grpFile.Size = New System.Drawing.Size(448, 40)
        Me.grpFile.TabIndex = 0
        Me.grpFile.TabStop = False
        Me.grpFile.Text = "File"
        '
        'txtFile
        '
        Me.txtFile.BackColor = System.Drawing.SystemColors.Control
        Me.txtFile.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFile.Location = New System.Drawing.Point(3, 17)
        Me.lrQuestion.SetLRSable(Me.txtFile, AlleVia.Common.LRSOption.Break)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.Size = New System.Drawing.Size(442, 14)
        Me.txtFile.TabIndex = 0
        '
        'ToolTip1
        '
        Me.lrQuestion.SetLRSable(Me.ToolTip1, AlleVia.Common.LRSOption.Yes)
        '
        'lrQuestion
        '
        Me.lrQuestion.ControlClass = "frmQuestion"
        Me.lrQuestion.Namespace = "SMAP6.Document"
        Me.lrQuestion.Parent = Me
        '
        'frmQuestion
        '
        Me.AcceptButton = Me.btnYes
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(462, 163)
        Me.Controls.Add(Me.grpFile)
        Me.Controls.Add(Me.grpWarn)
        Me.Controls.Add(Me.btnNoall)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.btnYesAll)
        Me.Controls.Add(Me.btnYes)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.lrQuestion.SetLRSable(Me, AlleVia.Common.LRSOption.Yes)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQuestion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DB Administrator"
        Me.grpWarn.ResumeLayout(False)
        Me.grpFile.ResumeLayout(False)
        Me.grpFile.PerformLayout()
        CType(Me.lrQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
