' Members of Form1 that the other parts of the form call or that its controls need: the mode
' buttons, the browse buttons and the property readers.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the inputs of the new group for a mode: the dry-run input is offered only where the mode
    ''' has one; otherwise the folder input is chosen.
    ''' </summary>
    Private Sub UpdateInputControls(ByVal blnDryRunInput As Boolean)
        RBDryRunNewAtT.Enabled = blnDryRunInput
        If blnDryRunInput = False Then
            RBSpecifyFolderNewAtT.Checked = True
        End If
        UpdateInputRadio()
    End Sub

    Private Sub ModeUM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModeUM.CheckedChanged
        Dim rbMode As RadioButton = DirectCast(sender, RadioButton)
        If rbMode.Checked = True Then
            'Unmanaged and Insight data have no dry run to analyze
            UpdateInputControls(False)
            dwMode = dwModeUnmanaged
        End If
    End Sub

    Private Sub ModeXT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModeXT.CheckedChanged
        Dim rbMode As RadioButton = DirectCast(sender, RadioButton)
        If rbMode.Checked = True Then
            UpdateInputControls(True)
            RBDryRunNewAtT.Text = _
                "Analyze output from Solid Edge SP Dry-Run"
            dwMode = dwModeInsightXT
        End If
    End Sub

    ''' <summary>
    ''' The folder to analyze; the report file goes in the same folder, as with Button1.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        With FolderBrowserDialog2
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            TxtLogFile.Text = .SelectedPath & "\" & "AnalysisOfSolidEdgefiles.txt"
            TxtFolder1.Text = .SelectedPath
        End With
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        With OpenFileDialog2
            .Filter = "XML Files (*.xml) | *.xml"
            .ShowDialog()
        End With
        Me.TxtBrokenLinkXMLFilename.Text = OpenFileDialog2.FileName
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        With OpenFileDialog3
            .Filter = "CSV or Text Files (*.csv;*.txt) | *.csv;*.txt"
            .ShowDialog()
        End With
        Me.TxtCSVFilename.Text = OpenFileDialog3.FileName
    End Sub

    ''' <summary>
    ''' The old group's folder is also the folder that the broken-link analysis searches (TxtFolder1).
    ''' </summary>
    Private Sub TxtFolder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFolder.TextChanged
        TxtFolder1.Text = TxtFolder.Text
    End Sub

    ''' <summary>
    ''' Adds the file's value of each spreadsheet property (names from index 5 on) to
    ''' PropertyValuesInOrder, trimmed; a Revision column reads the "Revision Number" property, as Modify
    ''' Files writes it. Returns False only when the file does not exist.
    ''' </summary>
    Public Function GetSEProperty(ByVal arrayOfprops As ArrayList, ByVal Filename As String) As Boolean
        Dim strPropName As String

        If System.IO.File.Exists(Filename) = False Then
            Return False
        End If

        'start with loop at 5 for the user properties
        For lines As Integer = 5 To arrayOfprops.Count - 1
            strPropName = arrayOfprops(lines)
            If UCase(strPropName) = "REVISION" Then strPropName = "Revision Number"
            PropertyValuesInOrder.Add(Trim(PullSEPropertyFromFile(Filename, strPropName)))
        Next lines

        Return True
    End Function

    ''' <summary>
    ''' As GetSEProperty for other files: Office 2007 and later files are read with the Office property
    ''' reader, other files as OLE property sets. Returns False when the file does not exist or its
    ''' properties cannot be read.
    ''' </summary>
    Public Function GetNonSEProperty(ByVal arrayOfprops As ArrayList, ByVal Filename As String) As Boolean
        Dim PropNames(arrayOfprops.Count - 6) As Object
        Dim PropValues() As Object = Nothing

        If System.IO.File.Exists(Filename) = False Then
            Return False
        End If

        For lines As Integer = 5 To arrayOfprops.Count - 1
            PropNames(lines - 5) = arrayOfprops(lines)
            If UCase(PropNames(lines - 5)) = "REVISION" Then PropNames(lines - 5) = "Revision Number"
        Next lines

        Try
            If IsOffice2007(ParseExtension(Filename)) Then
                Dim objOfficeProps As New OfficePropUtils.OfficePropUtilsClass
                objOfficeProps.GetPropertiesofOffice2007andHigherfile(Filename, PropNames, PropValues, "OfficeAllProperties")
            Else
                Dim objPropertySets As New PropertySets(Filename, True)
                ReDim PropValues(PropNames.Length - 1)
                For Each objSet As PropertySet In objPropertySets
                    For Each objProperty As [Property] In objSet
                        For lines As Integer = 0 To PropNames.Length - 1
                            If PropValues(lines) Is Nothing AndAlso UCase(objProperty.Name) = UCase(PropNames(lines)) Then
                                PropValues(lines) = objProperty.Value
                            End If
                        Next lines
                    Next objProperty
                Next objSet
                objPropertySets.Close()
            End If
        Catch ex As Exception
            Return False
        End Try

        For lines As Integer = 0 To PropNames.Length - 1
            PropertyValuesInOrder.Add(Trim(CStr(PropValues(lines))))
        Next lines

        Return True
    End Function

End Class
