<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrFrameDesign
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lrEditBC As AlleVia.Common.LangRes
    Friend WithEvents imlBC As System.Windows.Forms.ImageList
    Friend WithEvents lblPartType As System.Windows.Forms.Label
    Friend WithEvents cmbPartType As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrFrameDesign))
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.lrEditBC = New AlleVia.Common.LangRes(Me.components)
        Me.imlBC = New System.Windows.Forms.ImageList(Me.components)
        Me.lblPartType = New System.Windows.Forms.Label()
        Me.cmbPartType = New System.Windows.Forms.ComboBox()
        CType(Me.lrEditBC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEnabled
        '
        Me.chkEnabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkEnabled.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chkEnabled.Location = New System.Drawing.Point(8, 8)
        Me.lrEditBC.SetLRSable(Me.chkEnabled, CType(1, AlleVia.Common.LRSOption))
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(388, 20)
        Me.chkEnabled.TabIndex = 16
        Me.chkEnabled.Text = "Frame Design enabled"
        '
        'lrEditBC
        '
        Me.lrEditBC.CallInEndInit = False
        Me.lrEditBC.ControlClass = "ctrFrameDesign"
        Me.lrEditBC.Namespace = "SMAP6.PartEditor"
        Me.lrEditBC.Parent = Me
        '
        'imlBC
        '
        Me.imlBC.ImageStream = CType(resources.GetObject("imlBC.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lrEditBC.SetLRSable(Me.imlBC, CType(0, AlleVia.Common.LRSOption))
        Me.imlBC.TransparentColor = System.Drawing.Color.Transparent
        Me.imlBC.Images.SetKeyName(0, "Info.ico")
        '
        'lblPartType
        '
        Me.lblPartType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPartType.Location = New System.Drawing.Point(8, 32)
        Me.lrEditBC.SetLRSable(Me.lblPartType, CType(1, AlleVia.Common.LRSOption))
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
        Me.cmbPartType.Location = New System.Drawing.Point(144, 28)
        Me.lrEditBC.SetLRSable(Me.cmbPartType, CType(2, AlleVia.Common.LRSOption))
        Me.cmbPartType.Name = "cmbPartType"
        Me.cmbPartType.Size = New System.Drawing.Size(164, 21)
        Me.cmbPartType.TabIndex = 19
        '
        'ctrFrameDesign
        '
        Me.Controls.Add(Me.lblPartType)
        Me.Controls.Add(Me.cmbPartType)
        Me.Controls.Add(Me.chkEnabled)
        Me.lrEditBC.SetLRSable(Me, CType(1, AlleVia.Common.LRSOption))
        Me.Name = "ctrFrameDesign"
        Me.Size = New System.Drawing.Size(448, 328)
        CType(Me.lrEditBC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
