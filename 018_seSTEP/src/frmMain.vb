' Main launcher window for STEP import and export. On load it initializes Solid Edge data, hides
' the import and export buttons when HasAdvancedParLicense returns false, centers itself, loads
' defaults, and stores the STEP translator path and schema folder in Options, ending the program
' if either install path is empty. Clicks hide this form, then open frmSTEPIn or frmSTEPOut or
' close it.
Imports Microsoft.VisualBasic.Compatibility.VB6.Support

Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Command1 is a control array, so the sender's index selects the action.
		Dim Index As Short = Command1.GetIndex(eventSender)
		Me.Hide()
		Select Case Index
			Case 0 'STEP In.  Import Step
				frmSTEPIn.Show()
			Case 1 'STEP Out. Export to Step
				frmSTEPOut.Show()
			Case 500 'exit
				Me.Close()
		End Select
		
	End Sub
	
	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short

        i = JInitializeSEData()

        string260 = "01234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789"
        string3 = "012"

        If Not (HasAdvancedParLicense()) Then
            Command1(0).Enabled = False
            Command1(0).Visible = False
            Command1(1).Enabled = False
            Command1(1).Visible = False
            LicenseMessage.Enabled = True
            LicenseMessage.Visible = True
        End If
        ' Centers on the primary screen via twips; e.g. a 1080-pixel screen and 400-pixel form
        ' give Top 340.
        Me.Top = TwipsToPixelsY((PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - PixelsToTwipsY(Me.Height)) / 2)
        Me.Left = TwipsToPixelsX((PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - PixelsToTwipsX(Me.Width)) / 2)
		Me.Text = "Solid Edge STEP"
		
		LoadDefaults()
		Dim STEPTransPath As String = ""
		STEPTransPath = Get_StepTrans_Path()
		' An empty path shows an error, then End stops the whole program, so later setup never
		' runs.
		If STEPTransPath <> "" Then
			Options.StepTransPath = STEPTransPath
		Else
			Dim ErrStr As String = "Solid Edge STEP Translator is not installed or is installed incorrectly on this machine." & vbLf & "Please reload Solid Edge STEP Translator and try again"
            ErrMessage(ErrStr)
			End
		End If
		
		Dim SEPath As String = ""
		SEPath = Get_SE_Path
		If SEPath <> "" Then
			Set_SE_Path(SEPath)
			Options.SchemaDir = SEPath & "\schema"
		Else
            Dim ErrStr As String = "Solid Edge is not installed or is installed incorrectly on this machine." & vbLf & "Please reload Solid Edge and try again"
            ErrMessage(ErrStr)
			End
		End If
		
	End Sub
	
	Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		' Saves defaults before End terminates the process, including any hidden child forms.
		SaveDefaults()
		
		End
	End Sub
End Class
