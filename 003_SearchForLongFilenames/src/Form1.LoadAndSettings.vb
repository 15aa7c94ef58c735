' Handles the form's folder and version setup, checks file names and extensions, and saves or
' restores the form's options in the registry. The folder comes from either a COM application's
' file dialogs or a Windows folder browser. At load the form reads the installed version to set
' blnNewAtT, which decides which of two option group boxes is shown. IsValdidFileName depends on
' the arrays that InitInvalidChars fills, so InitInvalidChars must run first.
' WriteRegistrySettings writes to the per-version key built from strMajorVersion, which
' ReadRegistrySettings sets, and it stores values in the same form ReadRegistrySettings parses.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Microsoft.Win32


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Form Events"

    ''' <summary>
    ''' Button1 and TxtFolder always follow RadioButton1 together: both are enabled when it is
    ''' checked and both are disabled when it is cleared.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs)
        If (RadioButton1.Checked) Then
            Button1.Enabled = True
            TxtFolder.Enabled = True
        End If

        If (RadioButton1.Checked = False) Then
            Button1.Enabled = False
            TxtFolder.Enabled = False
        End If

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
        Dim strFolder As String
        ' Builds an empty filter string from an empty Char array and passes it to GetOpenFileName.
        Dim strFileFilter As New String(CType("", Char()))
        Dim strFileName As String
        Dim varNotUsed
        Dim strType As String
        Dim strDefaultExt As String

        strType = "Part Files (*.par),*.par"
        strDefaultExt = "-"

        ' Managed path: reuse a running instance if there is one, show its dialogs, and read the
        ' folder the user last browsed to.
        If (Me.RBManaged.Checked) Then
            Try
                ' GetActiveObject throws when no instance is running, so the Catch creates one
                ' from SEType, which Form1_Load captured, and makes it visible for the dialogs.
                ObjSEApp = CType(Marshal.GetActiveObject("SolidEdge.Application"), SolidEdge.Framework.Interop.Application)
            Catch ex As Exception
                Me.ObjSEApp = CType(Activator.CreateInstance(SEType), SolidEdge.Framework.Interop.Application)
                ObjSEApp.Visible = True
            End Try

            Try
                With ObjSEApp
                    strFileName = .GetSaveAsFileName(0, 0, strDefaultExt, strType)

                    strFileName = .GetOpenFileName(0, strFileFilter, 0, 3, varNotUsed)

                    ' The folder comes from GetDirectoryName, read after both dialogs have closed.
                    strFolder = .GetDirectoryName
                End With
            Catch ex As Exception
                MsgBoxCustom("Errored out with following message " & ex.Message, MsgBoxStyle.OkOnly, "SE file open dialog")
                ' Any dialog failure releases this process's reference, and End then ends the
                ' whole program, so nothing after this point runs.
                If Marshal.IsComObject(Me.ObjSEApp) Then Marshal.ReleaseComObject(Me.ObjSEApp)
                Me.ObjSEApp = Nothing
                End
            End Try

            ' The reference is released on success too, so each click gets or creates the instance
            ' again.
            If Marshal.IsComObject(Me.ObjSEApp) Then Marshal.ReleaseComObject(Me.ObjSEApp)
            Me.ObjSEApp = Nothing

            Me.TxtFolder.Text = strFolder

        End If

        If (Me.RBNonManaged.Checked) Then
            With Me.FolderBrowserDialog2
                .ShowDialog()
                ' The log file name is fixed and sits in the chosen folder, for example D:\Parts
                ' becomes D:\Parts\AnalysisOfSolidEdgefiles.txt. On cancel, SelectedPath keeps its
                ' previous value.
                Me.TxtLogFile.Text = .SelectedPath & "\AnalysisOfSolidEdgefiles.txt"
                Me.TxtFolder.Text = .SelectedPath
            End With


            Me.FolderBrowserDialog2.Dispose()
        End If
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Each COM class is created once only to capture its runtime Type. If a ProgID is not
        ' registered, this throws before the rest of Load runs.
        SEType = CreateObject("SolidEdge.Application").GetType()
        RevMgrType = CreateObject("RevisionManager.Application").GetType()

        ObjectCompare = New CaseInsensitiveComparer

        Dim oFormInProgress As Form
        Dim oSEInstallData As SolidEdge.SEInstall.Interop.SEInstallData = Nothing
        oFormInProgress = Nothing
        Try

            ' New SEInstallData object placed in .NET InstallData object
            oSEInstallData = CType(CreateObject("SolidEdge.InstallData", ""), SolidEdge.SEInstall.Interop.SEInstallData)
            'get variables to examine version of SE
            Dim igr As String = oSEInstallData.GetInstalledPath
            ' The version parts arrive as strings and are converted with CInt below. A non-numeric
            ' value throws into the Catch, and blnNewAtT keeps its prior value.
            Dim strMajorVersion As String = oSEInstallData.GetMajorVersion
            Dim strMinorVersion As String = oSEInstallData.GetParasolidMinorVersion
            Dim strServicePackVersion As String = oSEInstallData.GetServicePackVersion
            Dim strVersion As String = oSEInstallData.GetVersion


            ' Major 102 or above gives True, and major 20 or below gives False. Major 100 depends
            ' on the service pack: SP 2 gives False and SP 3 gives True. Majors 21 to 99 and 101
            ' leave blnNewAtT unchanged.
            If CInt(strMajorVersion) >= 102 Then
                blnNewAtT = True
            End If

            If CInt(strMajorVersion) = 100 Then
                If CInt(strServicePackVersion) <= 2 Then
                    blnNewAtT = False
                Else
                    blnNewAtT = True
                End If
            End If


            If CInt(strMajorVersion) <= 20 Then
                blnNewAtT = False
            End If


            If Marshal.IsComObject(oSEInstallData) Then Marshal.ReleaseComObject(oSEInstallData)
            oSEInstallData = Nothing

        Catch ex As Exception
            MsgBoxCustom("Can not determine what version of Solid Edge is loaded", MsgBoxStyle.OkOnly, "Data Prep - Analyze Files")
        End Try

        Try

            ' Only one of the two group boxes stays visible: False hides GBNewAtT and True hides
            ' GBOldAtT.
            If blnNewAtT = False Then
                Me.GBNewAtT.Visible = False
            End If

            If blnNewAtT = True Then

                Me.GBOldAtT.Visible = False
            End If

        Catch ex As Exception

        End Try


        ' Show user the prep of file options
        Me.LblStatus.Text = "Click OK button to begin analysis of Solid Edge files"
    End Sub

    Public Function InitInvalidChars() As Boolean

        ' ReDim Preserve sizes the array to 15 slots, indexes 0 to 14, one per character checked
        ' by IsValdidFileName.
        ReDim Preserve ListInvalidChars(14)
        ListInvalidChars(0) = "~"
        ListInvalidChars(1) = "#"
        ListInvalidChars(2) = "%"
        ListInvalidChars(3) = "&"
        ListInvalidChars(4) = "*"
        ListInvalidChars(5) = "{"
        ListInvalidChars(6) = "}"
        ListInvalidChars(7) = "\"
        ListInvalidChars(8) = ":"
        ListInvalidChars(9) = "<"
        ListInvalidChars(10) = ">"
        ListInvalidChars(11) = "?"
        ListInvalidChars(12) = "/"
        ListInvalidChars(13) = "|"
        ListInvalidChars(14) = """"

        ' This gives two slots, but only index 0 is filled, so slot 1 stays Nothing, and
        ' IsValdidFileName skips Nothing entries.
        ReDim Preserve ListInvalidEndsWith(1)
        ListInvalidEndsWith(0) = "."


    End Function

    ''' <summary>
    ''' Returns False if any listed character appears, and ChangedFileName receives a copy with each
    ''' one replaced by strReplace. For example, "part#1.par" becomes "part" &amp; strReplace &amp;
    ''' "1.par". Backslash and colon are in the list, so pass a bare file name, not a path.
    ''' </summary>
    Public Function IsValdidFileName(ByVal oFileName As String, ByRef ChangedFileName As String, Optional ByVal bCheckPeriod As Boolean = False, Optional ByRef bPeriodCharError As Boolean = False) As Boolean
        Dim isValid As Boolean
        Dim IChar As String
        Dim IEndsWith As String

        ' 1.  ~  or 126 latin tilde
        ' 2.  # or 35
        ' 3.  %   or 37   percent
        ' 4.  &   or 38 ' ampersand
        ' 3. *   or 42 asterisk
        '4. {
        '5. }
        '6. \
        ' 3. :   or 58 colon
        ' 3. <   or 60 less than sign
        ' 3. >   or 62  greater than sign

        ' 3. ?   or 63 question mark
        ' 3. /  or 47 forward slash
        ' 3. |  or 124 vertical bar or pipe
        ' 3. "  double quote 



        isValid = True
        ChangedFileName = oFileName

        ' Might have to check for other restricted characters
        For Each IChar In ListInvalidChars
            ' The Nothing check guards unfilled slots. If InitInvalidChars never ran, the arrays
            ' themselves are Nothing and For Each throws.
            If IChar IsNot Nothing AndAlso ChangedFileName.Contains(IChar) Then
                isValid = False
                ChangedFileName = ChangedFileName.Replace(IChar, strReplace)
            End If
        Next

        ' The period rules run on the already-replaced name. Names such as "a..b", "name." and
        ' ".name" each set bPeriodCharError. That flag is only ever set to True here, so the
        ' caller must start it at False.
        If bCheckPeriod Then
            If ChangedFileName.Contains("..") Then
                isValid = False
                bPeriodCharError = True
            End If

            For Each IEndsWith In ListInvalidEndsWith
                If IEndsWith IsNot Nothing AndAlso ChangedFileName.EndsWith(IEndsWith) Then
                    isValid = False
                    bPeriodCharError = True
                End If
            Next

            If ChangedFileName.StartsWith(".") Then
                isValid = False
                bPeriodCharError = True
            End If
        End If

        Return isValid
    End Function

    ''' <summary>
    ''' Matches by substring on the upper-cased extension, so ".jpeg", ".JPG" and even ".gifx" are
    ''' all rejected. Any extension not matched is allowed, including an empty one.
    ''' </summary>
    Public Function IsValdidFileToProcess(ByVal oFileExtension As String) As Boolean
        Dim blnAllowFileToBeProcessed As Boolean
        blnAllowFileToBeProcessed = True
        ' InStr returns a position, and any nonzero position converts to True.
        If (InStr(UCase(oFileExtension), "JPG", CompareMethod.Text)) Then
            blnAllowFileToBeProcessed = False
        ElseIf InStr(UCase(oFileExtension), "BMP", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = False
        ElseIf InStr(UCase(oFileExtension), "TIF", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = False
        ElseIf InStr(UCase(oFileExtension), "TIFF", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = False
        ElseIf InStr(UCase(oFileExtension), "GIF", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = False
        ElseIf InStr(UCase(oFileExtension), "JPEG", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = False
        End If

        Return blnAllowFileToBeProcessed
    End Function

    ''' <summary>
    ''' Also matches by substring: ".xlsx" and ".docm" return True, while ".xls" and ".doc" return
    ''' False.
    ''' </summary>
    Public Function IsOffice2007(ByVal oFileExtension As String) As Boolean
        Dim blnAllowFileToBeProcessed As Boolean
        blnAllowFileToBeProcessed = False

        If InStr(UCase(oFileExtension), "XLSX", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = True
        ElseIf InStr(UCase(oFileExtension), "XLSM", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = True
        ElseIf InStr(UCase(oFileExtension), "DOCX", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = True
        ElseIf InStr(UCase(oFileExtension), "DOCM", CompareMethod.Text) Then
            blnAllowFileToBeProcessed = True

        End If

        Return blnAllowFileToBeProcessed
    End Function

    Private Function ReadRegistrySettings()
        Try
            ' New SEInstallData object placed in .NET InstallData object
            Dim oSEInstallData As New SolidEdge.SEInstall.Interop.SEInstallDataClass
            strMajorVersion = oSEInstallData.GetMajorVersion
            ' Below major 18 the function shows the message and exits without reading any
            ' settings, so the form keeps its designer defaults.
            If oSEInstallData.GetMajorVersion < 18 Then
                MsgBoxCustom("SolidEdge V18 or later must be installed.", MsgBoxStyle.Critical, Nothing)
                Exit Function
            Else
                If Marshal.IsComObject(oSEInstallData) Then Marshal.ReleaseComObject(oSEInstallData)
            End If

        Catch ex As Exception
            MsgBoxCustom("Error creating Solid Edge info object.", MsgBoxStyle.Critical, Nothing)
            Exit Function
        End Try
        Try
            ' A missing or unreadable Mode value falls back to 0. If the value matches none of the
            ' three mode constants, no mode button is clicked.
            dwMode = CInt(RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "Mode", True, 0, False))
        Catch ex As Exception
            dwMode = 0
        End Try

        ' PerformClick raises the button's Click handler, so that handler's side effects run just
        ' as they would for a user click.
        If dwMode = dwModeTeamCenter Then
            Me.ModeTC.PerformClick()
        ElseIf dwMode = dwModeUnmanaged Then
            Me.ModeUM.PerformClick()
        ElseIf dwMode = dwModeInsightXT Then
            Me.ModeXT.PerformClick()
        End If

        Try
            Dim intValue As Integer
            Dim dwTempFolder As Integer = 0
            Dim strTemp As String

            ' determine if user wants to specify a folder and recursively search for files
            ' or if user specificed ATT files to process instead of specifying a folder

            dwTempFolder = CInt(RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "OptionForInput", True, dwFolderInput, False))

            ' dwATTInput selects RBDryRunNewAtT and dwFolderInput RBSpecifyFolderNewAtT, as
            ' WriteRegistrySettings stores them. Any other stored value leaves both buttons as they
            ' are.
            If dwTempFolder = dwATTInput Then
                Me.RBDryRunNewAtT.Checked = True
            ElseIf dwTempFolder = dwFolderInput Then
                Me.RBSpecifyFolderNewAtT.Checked = True
            End If

            ' Now get Specified Folder
            strTemp = RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "AnalyzeFilesFolder", True, "", False)
            ' Each read falls back to an empty string when the value is absent.
            Me.TxtFolder1.Text = strTemp

            strTemp = RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "LogFileName", True, "", False)
            Me.TxtLogFile.Text = strTemp

            strTemp = RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "BrokenLinkXML", True, "", False)
            Me.TxtBrokenLinkXMLFilename.Text = strTemp

            strTemp = RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "CSVFile", True, "", False)
            Me.TxtCSVFilename.Text = strTemp

            intValue = CInt(RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "BrokenLinkAnalysisCheck", True, 0, False))
            ' The check boxes are only ever set, never cleared here: only a stored 1 checks them,
            ' and any other value leaves the designer state. A failure anywhere in this Try stops
            ' the remaining reads without any message.
            If intValue = 1 Then
                Me.CHKBXBrokenLink.Checked = True
            End If

            intValue = CInt(RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "CrawlLinkCheck", True, 0, False))
            If intValue = 1 Then
                Me.CBCrawlLinks.Checked = True
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' A linear scan that stops at the first match, comparing strings with VB's = operator, so
    ''' Option Compare governs whether case counts. An empty list returns False. Neither argument is
    ''' modified despite ByRef.
    ''' </summary>
    Public Function FindInStrinArray(ByRef listOfStrings As List(Of String), ByRef strSearch As String) As Boolean
        Dim blnFound As Boolean = False
        For Each strTemp As String In listOfStrings
            If strTemp = strSearch Then
                blnFound = True
                Exit For
            End If
        Next

        Return blnFound
    End Function

    ''' <summary>
    ''' Writes under the same per-version key that ReadRegistrySettings reads. strMajorVersion must
    ''' already be set, or the values land under a different key name.
    ''' </summary>
    Private Function WriteRegistrySettings()

        ' Process Mode
        RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "Mode", True, dwMode, True)

        ' Process User Choice - specify folder or specify ATT files to check
        If Me.RBSpecifyFolderNewAtT.Checked = True Then
            RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "OptionForInput", True, dwFolderInput, True)

        ElseIf Me.RBDryRunNewAtT.Checked = True Then
            RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "OptionForInput", True, dwATTInput, True)

        End If

        RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "AnalyzeFilesFolder", True, Me.TxtFolder1.Text, True)
        RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "LogFileName", True, Me.TxtLogFile.Text, True)
        RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "BrokenLinkXML", True, Me.TxtBrokenLinkXMLFilename.Text, True)
        RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "CSVFile", True, Me.TxtCSVFilename.Text, True)

        Dim intValue As Integer
        ' Booleans are stored as 1 or 0 because ReadRegistrySettings checks a box only when it
        ' reads exactly 1.
        If Me.CHKBXBrokenLink.Checked = True Then
            intValue = 1
        Else
            intValue = 0

        End If
        RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "BrokenLinkAnalysisCheck", True, intValue, True)
        If Me.CBCrawlLinks.Checked = True Then
            intValue = 1
        Else
            intValue = 0

        End If
        RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", "CrawlLinkCheck", True, intValue, True)

    End Function


#End Region
End Class
