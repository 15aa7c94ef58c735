Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBLookForDraftWithSameName As System.Windows.Forms.CheckBox
    Friend WithEvents GBOldAtT As System.Windows.Forms.GroupBox
    Friend WithEvents TxtFolder As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RBSpecifyFolder As System.Windows.Forms.RadioButton
    Friend WithEvents RBStartWithFile As System.Windows.Forms.RadioButton
    Friend WithEvents TxtStartingFile As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RBSortExcel As System.Windows.Forms.CheckBox
    Friend WithEvents RBListFromDryRun As System.Windows.Forms.RadioButton
    Friend WithEvents TxtXMLFilename As System.Windows.Forms.TextBox
    Friend WithEvents Button9 As System.Windows.Forms.Button

End Class
