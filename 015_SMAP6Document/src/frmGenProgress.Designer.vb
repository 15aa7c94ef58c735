Partial Class frmGenProgress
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
    Friend WithEvents pcbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblPartName As System.Windows.Forms.Label
    Friend WithEvents ttp As System.Windows.Forms.ToolTip
    Friend WithEvents prb As System.Windows.Forms.ProgressBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGenProgress))
        Me.lblPartName = New System.Windows.Forms.Label()
        Me.pcbIcon = New System.Windows.Forms.PictureBox()
        Me.ttp = New System.Windows.Forms.ToolTip(Me.components)
        Me.prb = New System.Windows.Forms.ProgressBar()
        CType(Me.pcbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPartName
        '
        Me.lblPartName.AutoSize = True
        Me.lblPartName.BackColor = System.Drawing.Color.White
        Me.lblPartName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPartName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPartName.Location = New System.Drawing.Point(52, 20)
        Me.lblPartName.Name = "lblPartName"
        Me.lblPartName.Size = New System.Drawing.Size(92, 14)
        Me.lblPartName.TabIndex = 0
        Me.lblPartName.Text = "Please, wait..."
        Me.lblPartName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pcbIcon
        '
        Me.pcbIcon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pcbIcon.Image = CType(resources.GetObject("pcbIcon.Image"), System.Drawing.Image)
        Me.pcbIcon.Location = New System.Drawing.Point(12, 12)
        Me.pcbIcon.Name = "pcbIcon"
        Me.pcbIcon.Size = New System.Drawing.Size(32, 32)
        Me.pcbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pcbIcon.TabIndex = 1
        Me.pcbIcon.TabStop = False
        '
        'ttp
        '
        Me.ttp.ShowAlways = True
        '
        'prb
        '
        Me.prb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prb.Location = New System.Drawing.Point(12, 56)
        Me.prb.Maximum = 10
        Me.prb.Name = "prb"
        Me.prb.Size = New System.Drawing.Size(368, 23)
        Me.prb.Step = 1
        Me.prb.TabIndex = 2
        '
        'frmGenProgress
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(394, 90)
        Me.ControlBox = False
        Me.Controls.Add(Me.prb)
        Me.Controls.Add(Me.pcbIcon)
        Me.Controls.Add(Me.lblPartName)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGenProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generating..."
        Me.TopMost = True
        CType(Me.pcbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
