Partial Class fxgEditFileProps
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:122;}	1{Width:124;}	"
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExtendLastCol = True
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "fxgFileProps"
        Me.Rows.Count = 1
        Me.Size = New System.Drawing.Size(452, 253)
        Me.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}	Highl" & _
                "ight{BackColor:Highlight;ForeColor:HighlightText;}	Search{BackColor:Highlight;For" & _
                "eColor:HighlightText;}	Frozen{BackColor:Beige;}	EmptyArea{BackColor:AppWorkspace" & _
                ";Border:Flat,1,ControlDarkDark,Both;}	GrandTotal{BackColor:Black;ForeCo" & _
                "lor:White;}	Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}	Subto" & _
                "tal1{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal2{BackColor:ControlDar" & _
                "kDark;ForeColor:White;}	Subtotal3{BackColor:ControlDarkDark;ForeColor:Wh" & _
                "ite;}	Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal5{Ba" & _
                "ckColor:ControlDarkDark;ForeColor:White;}	")
        Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.AllowAddNew = False
        Me.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
