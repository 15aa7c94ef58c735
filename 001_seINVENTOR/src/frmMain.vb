' Startup form that prepares shared state and paths, then launches the import form. On load it
' sets two global strings, hides the part import button without the required license, centres
' itself, loads saved defaults and fills Options with the executable's folder and a product
' folder. That product folder is also added to PATH. An empty result from either path lookup shows
' a message and ends the program. Closing the form saves defaults and ends the application.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Command1 is a control array, and GetIndex turns the clicked button into its array index.
        Dim Index As Short = Command1.GetIndex(eventSender)

        Me.Hide()

        Select Case Index

            Case 0
                frmINVENTORIn.Show()
            Case 1

            ' Close raises FormClosed, which saves defaults and ends the program.
            Case 500
                Me.Close()

        End Select

    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ErrStr As String
        Dim rec As Short

        rec = JInitializeSEData()

        ' The string holds 3×70+50 = 260 repeating digits, and string3 holds three.
        string260 = "0123456789012345678901234567890123456789012345678901234567890123456789" & _
                    "0123456789012345678901234567890123456789012345678901234567890123456789" & _
                    "0123456789012345678901234567890123456789012345678901234567890123456789" & _
                    "01234567890123456789012345678901234567890123456789"

        string3 = "012"

        'Disable the import commands if no Advanced Part License
        If Not HasAdvancedParLicense() Then
            '=========================
            'Part Commands
            '=========================

            Me.Command1(0).Enabled = False
            ' The button is hidden as well as disabled, and LicenseMessage appears in its place.
            Me.Command1(0).Visible = False

            Me.LicenseMessage.Enabled = True
            Me.LicenseMessage.Visible = True
        End If

        'Center the screen
        Me.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)
        ' The twip conversions cancel out, so with a 1920-pixel screen and a 600-pixel form, Left
        ' = (1920−600)/2 = 660.
        Me.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)

        Me.Text = "Solid Edge INVENTOR"

        ' LoadDefaults runs before the two path fields are assigned, so the values set below are
        ' the ones left in Options.
        Call LoadDefaults()

        Dim INVENTOR_Path As String
        Dim SE_Path As String

        INVENTOR_Path = ""
        INVENTOR_Path = Get_InventorTrans_Path()

        If INVENTOR_Path <> ("") Then
            Options.InventorTransPath = INVENTOR_Path
        Else
            ErrStr = "Solid Edge INVENTOR Translator is not installed or is installed incorrectly on this machine." & Chr(10) & "Please reload Solid Edge INVENTOR Translator and try again"
            ' End stops the process at once, without raising FormClosed, so SaveDefaults is not
            ' called on this path.
            Call ErrMessage(ErrStr)
            End
        End If

        SE_Path = ""
        SE_Path = Get_SE_Path()

        If SE_Path <> ("") Then
            Set_SE_Path(SE_Path)
            ' For SE_Path "D:\X", SchemaDir becomes "D:\X\schema".
            Options.SchemaDir = SE_Path & "\schema"
        Else
            ErrStr = "Solid Edge is not installed or is installed incorrectly on this machine." & Chr(10) & "Please reload Solid Edge and try again"
            Call ErrMessage(ErrStr)
            End
        End If

    End Sub

    Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' End then terminates the whole application, including the import form if it is open.
        Call SaveDefaults()

        End
    End Sub
End Class
