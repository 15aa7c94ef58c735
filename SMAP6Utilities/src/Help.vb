''' <summary>The help of a SMAP6 program: its help file in the Helps folder of the programs.</summary>
Public Class Help

    Public Enum PROJECT_ID
        PART_EDITOR
    End Enum

    Private ReadOnly m_File As String

    Public Sub New(ByVal project As PROJECT_ID)
        m_File = FileServer.BuildPath(FileServer.BuildPath(Application.StartupPath, "Helps"), HelpName(project) & ".chm")
    End Sub

    Private Shared Function HelpName(ByVal project As PROJECT_ID) As String
        Select Case project
            Case PROJECT_ID.PART_EDITOR : Return "PartEditor"
        End Select
        Return project.ToString
    End Function

    ''' <summary>Opens the help file over the form; says so when it is not installed.</summary>
    Public Sub ShowHelp(ByVal owner As Control)
        If FileServer.FileExists(m_File) Then
            System.Windows.Forms.Help.ShowHelp(owner, m_File)
        Else
            SharedLogBase.Log("No help is installed: " & m_File, MsgBoxStyle.Information)
        End If
    End Sub
End Class
