' Startup menu form. On load it initializes the DLL data and hides both converter buttons when the
' license check fails. It then centers itself, loads defaults and extends PATH with the install
' path, ending the program if no path is found. Its buttons open the import or export form, and
' closing it saves the defaults and ends the program.
Option Strict Off
Option Explicit On
Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' The control-array index selects the action: 0 opens import, 1 opens export and 500
		' closes the form. The menu is hidden first in every case.
		Dim Index As Short = Command1.GetIndex(eventSender)
		Me.Hide()
		Select Case Index
			Case 0
				My.Forms.frmIGESIn.Show()
			Case 1
				My.Forms.frmIGESOut.Show()
			Case 500 'exits from the end menu
				Me.Close()
		End Select
	End Sub
	
	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Index As Short
		' Initialization has to run before sTemplateFile is read into Options.
		Index = CallDLL.JInitializeSEData
		Options.TemplateFile = CallDLL.sTemplateFile.Value
		CallDLL.string260 = "01234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789"
		CallDLL.string3 = "012"
		' Without the license, only the license message stays usable.
		If Not CallDLL.HasAdvancedParLicense Then
			Command1(0).Enabled = False
			Command1(0).Visible = False
			Command1(1).Enabled = False
			Command1(1).Visible = False
			LicenseMessage.Enabled = True
			LicenseMessage.Visible = True
		End If
		' Centers the form by converting the sizes to twips, halving the difference and converting
		' back to pixels.
		Me.Top = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(Me.Height)) / 2)
		Me.Left = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Me.Width)) / 2)
		Me.Text = "Solid Edge IGES"
		Call CallDLL.LoadDefaults()
		Dim sTemp As String = ""
		' The schema directory is built from the same path that was added to PATH.
		sTemp = Utils.Get_SE_Path()
		If sTemp <> "" Then
			Call Utils.Set_SE_Path(sTemp)
			Options.SchemaDir = sTemp & "\schema"
		Else
			Dim sErrMsg As String = "Solid Edge is not installed or is installed incorrectly on this machine." & vbLf & "Please reload Solid Edge and try again"
			Call Utils.ErrMessage(sErrMsg)
			End
		End If
	End Sub
	
	''' <summary>
	''' Saves the defaults first, because End then terminates the whole program, including any
	''' import or export form that is still open.
	''' </summary>
	Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		Call CallDLL.SaveDefaults()
		End
	End Sub
End Class
