' Shows the compiled help file at a fixed topic when the form's help button or F1 is used, and
' switches the form into its Teamcenter mode when that radio button becomes checked.
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports SolidEdgeFileProperties

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ModeTC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModeTC.CheckedChanged
        Dim rbMode As RadioButton = DirectCast(sender, RadioButton)
        ' CheckedChanged also fires when the button is unchecked, and only the checking transition
        ' is acted on.
        If rbMode.Checked = True Then
            'change this to TC mode. Remove all other controls
            UpdateInputControls(True)
            RBDryRunNewAtT.Text = _
                "Analyze output from Add To Teamcenter Dry-Run"
            dwMode = dwModeTeamCenter
        End If
    End Sub

    Function DisplayHelp(ByVal sender As Object) As Boolean
        Dim sErrorMsg As String
        Dim sLanguage As String = ""
        Dim objculture As New System.Globalization.CultureInfo("en-US")
        Dim sTopic As String = "100481" ' This is the Topic ID for Analyze Files
        Dim iLCID As Integer

        'get the language ID
        iLCID = objculture.LCID
        ' With en-US the LCID is 1033, which formats as the hex text 0409. Dropping the first two
        ' characters leaves 09, and prefixing 00 gives the resource folder name 0009.
        sLanguage = String.Format("{0:x4}", iLCID)

        'remove the preceeding zero's
        sLanguage = sLanguage.Remove(0, 2)
        sLanguage = "00" & sLanguage

        sErrorMsg = Application.StartupPath & "\\ResDLLs\\" & sLanguage & "\\sesync.chm"

        Help.ShowHelp(sender, sErrorMsg, HelpNavigator.TopicId, sTopic)

    End Function
    Private Sub Form1_HelpButtonClicked(ByVal sender As Object, _
                                        ByVal e As System.ComponentModel.CancelEventArgs) _
                                        Handles Me.HelpButtonClicked
        DisplayHelp(sender)
        ' Cancelling stops the form from putting the pointer into context-help mode after the help
        ' file opens.
        e.Cancel = True

    End Sub

    Private Sub Form1_HelpRequested( _
       ByVal sender As Object, _
       ByVal hlpevent As HelpEventArgs) _
       Handles Me.HelpRequested

        DisplayHelp(sender)

    End Sub

    Public Enum PropertyLocation As Integer
        PropertyLocationBuiltIn = 1
        PropertyLocationCustom = 2
        PropertyLocationBOth = 3
    End Enum

    Public Enum PropertyTypes As Integer
        YesNo = 0
        Text = 1
        DateTime = 2
        NumberInteger = 3
        NumberDouble = 4
    End Enum

    End Class
