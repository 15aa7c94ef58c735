Imports SMAP6.Document
Namespace Global.dDebug
Partial Class ddDebugForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents flex As C1.Win.C1FlexGrid.C1FlexGrid

    Private Sub InitializeComponent()
        Me.flex = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.flex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'flex
        '
        Me.flex.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.flex.ColumnInfo = "3,0,0,0,0,85,Columns:0{Width:199;Caption:""Class"";DataType:System.String;TextAlign" & _
        ":LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:71;Caption:""Count"";DataType:System.Int32;TextAlign:RightCenter;" & _
        "}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Caption:""Disposed"";DataType:System.Int32;TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.flex.ExtendLastCol = True
        Me.flex.Location = New System.Drawing.Point(8, 8)
        Me.flex.Name = "flex"
        Me.flex.Size = New System.Drawing.Size(360, 256)
        Me.flex.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:C" & _
        "ontrol;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "High" & _
        "light{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColo" & _
        "r:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Bor" & _
        "der:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0" & _
        "{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkD" & _
        "ark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "" & _
        "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:C" & _
        "ontrolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeC" & _
        "olor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.flex.TabIndex = 0
        '
        'ddDebugForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(384, 278)
        Me.Controls.Add(Me.flex)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ddDebugForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        CType(Me.flex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
