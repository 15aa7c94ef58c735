' Looks up the installed Solid Edge release through its COM install-data object and shows Form1
' modally once, with blnNewAtT chosen from the major version and service pack. The COM object is
' then released. MsgBoxCustom wraps MsgBox, falling back to the executable name as the title and
' padding short prompts.
Imports System.IO
Imports Microsoft.VisualBasic

Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Environment
Imports system.collections
Imports SolidEdgeFileProperties
Module Module1
    Public m_oDocument As DSOFile.Interop.OleDocumentPropertiesClass

    ''' <summary>
    ''' Set by main just before the form is shown. It is true for major 102 and up and for 100 past
    ''' service pack 1, and false for 100 at service pack 1 or below and for 20 or below.
    ''' </summary>
    Public blnNewAtT As Boolean = False

    Sub main()
        Dim strPath As String
        Dim strMajorVersion As String
        Dim strPST As String
        Dim strSP As String
        Dim strFullVersion As String
        Dim seInstallObject As SolidEdge.SEInstall.Interop.SEInstallData = Nothing
        Dim frmMain As System.Windows.Forms.Form = Nothing
        Try
            ' If the class is not registered, or CInt below meets non-numeric version text,
            ' control goes to the Catch and shows the message box.
            seInstallObject = CType(CreateObject("SolidEdge.InstallData"), SolidEdge.SEInstall.Interop.SEInstallData)
            strPath = seInstallObject.GetInstalledPath
            strMajorVersion = seInstallObject.GetMajorVersion
            strPST = seInstallObject.GetParasolidMinorVersion
            strSP = seInstallObject.GetServicePackVersion
            strFullVersion = seInstallObject.GetVersion
            ' The three version ranges do not overlap, so at most one form is shown, and majors 21
            ' to 99 or 101 show none. For example, major 100 with service pack 2 takes the Else
            ' branch with blnNewAtT True.
            If CInt(strMajorVersion) >= 102 Then
                If frmMain Is Nothing Then
                    frmMain = New Form1
                    blnNewAtT = True
                    frmMain.ShowDialog()
                End If
            End If
            If CInt(strMajorVersion) = 100 Then
                If CInt(strSP) <= 1 Then
                    If frmMain Is Nothing Then
                        frmMain = New Form1
                        blnNewAtT = False
                        frmMain.ShowDialog()
                    End If
                Else
                    If frmMain Is Nothing Then
                        frmMain = New Form1
                        blnNewAtT = True
                        frmMain.ShowDialog()
                    End If
                End If
            End If
            If CInt(strMajorVersion) <= 20 Then
                If frmMain Is Nothing Then
                    frmMain = New Form1
                    blnNewAtT = False
                    frmMain.ShowDialog()
                End If
            End If
            ' Clearing the reference after releasing it keeps Finally from releasing it again.
            ' Finally only does work when an exception skipped this line.
            If System.Runtime.InteropServices.Marshal.IsComObject(seInstallObject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(seInstallObject)
            seInstallObject = Nothing
        Catch ex As Exception
            'shouldn't run into this error, but just in case
            MsgBoxCustom("Can not determine what version of Solid Edge is loaded", _
                   MsgBoxStyle.OkOnly, "Data Prep - Analyze Files")
        Finally
            If seInstallObject IsNot Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(seInstallObject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(seInstallObject)
                seInstallObject = Nothing
            End If
        End Try
    End Sub

    Public Function MsgBoxCustom(ByVal Prompt As Object, _
                                 Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                                 Optional ByVal Title As Object = Nothing) As MsgBoxResult
        Dim result As MsgBoxResult
        Dim sTitle As String = CStr(Title)
        Dim sPrompt As String = CStr(Prompt)

        If Title Is Nothing Then
            sTitle = Path.GetFileName(Application.ExecutablePath)
        End If

        'pad the prompt so the title is not cut off
        If sTitle IsNot Nothing AndAlso sPrompt.Length < sTitle.Length Then
            Do While sPrompt.Length < sTitle.Length + 50
                sPrompt &= " "
            Loop
        End If

        If sTitle IsNot Nothing Then
            result = MsgBox(sPrompt, Buttons, sTitle)
        Else
            result = MsgBox(sPrompt, Buttons, Nothing)
        End If

        Return result
    End Function

End Module
