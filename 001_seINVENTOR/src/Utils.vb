' Helpers for locating and preparing the program's environment: Get_SE_Path asks an external
' library for a product install folder, and Set_SE_Path appends a folder to this process's PATH
' unless it is already there. frmMain passes the first's result to the second, so the two are
' called in that order at startup. The other routines return the running executable's folder, swap
' spaces for underscores in a name and show a warning box.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility.VB6

Module Utils

    Const HKEY_LOCAL_MACHINE As Integer = &H80000002

    Private Declare Function RegOpenKey Lib "advapi32.dll" Alias "RegOpenKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Private Declare Function GetEnvironmentVariable Lib "kernel32" Alias "GetEnvironmentVariableA" (ByVal lpName As String, ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function SetEnvironmentVariable Lib "kernel32" Alias "SetEnvironmentVariableA" (ByVal lpName As String, ByVal lpValue As String) As Integer
    Private Declare Function GetCurrentVersionProductInfoString Lib "jutil.dll" Alias "GetCurrentVersionProductInfoString" (ByVal lpInfoName As String, ByVal lpInfoValue As String) As Integer

    Const ERROR_SUCCESS As Short = 0
    Private FileExists As Short

    Sub Set_SE_Path(ByRef SEPath As String)

        ' 32768 characters covers the 32767-character limit Windows places on one environment
        ' variable.
        Const Bufsize As Integer = 32 * 1024
        Dim lpBuffer As String
        Dim lpName As String
        Dim EnvStr As String
        Dim pos As Integer
        Dim chars As Integer

        lpBuffer = New String(Chr(0), Bufsize)
        lpName = "PATH"
        chars = GetEnvironmentVariable(lpName, lpBuffer, Bufsize)

        ' A return of 0 means PATH is unset or could not be read, and PATH is then left unchanged.
        If chars > 0 Then
            EnvStr = Microsoft.VisualBasic.Left(lpBuffer, chars)

            ' The search is case-insensitive and matches any substring, so SEPath "c:\prog" counts
            ' as present in "C:\A;C:\Prog\Bin" and is not appended.
            pos = InStr(1, EnvStr, SEPath, CompareMethod.Text)

            If (pos = 0) Then
                ' This avoids a doubled separator: "C:\A;" plus "C:\B" gives "C:\A;C:\B", while
                ' "C:\A" gets ";" added before "C:\B".
                If (Microsoft.VisualBasic.Right(EnvStr, 1) = ";") Then
                    lpBuffer = New String(Chr(0), Microsoft.VisualBasic.Len(EnvStr) + Microsoft.VisualBasic.Len(SEPath))
                    lpBuffer = EnvStr + SEPath
                Else
                    lpBuffer = New String(Chr(0), Microsoft.VisualBasic.Len(EnvStr) + Microsoft.VisualBasic.Len(SEPath) + 1)
                    lpBuffer = EnvStr & ";" & SEPath
                End If

                lpName = "PATH"
                ' Only this process's environment changes, and processes it starts inherit the
                ' change.
                chars = SetEnvironmentVariable(lpName, lpBuffer)
            End If
        End If

    End Sub
    ''' <summary>
    ''' The result is the text the call leaves in the 2048-character buffer for the "PathName" item, up to its first
    ''' null character, so it is empty when the item is not set.
    ''' </summary>
    Function Get_SE_Path() As String
        Dim ProductPath As Integer
        Dim PathName As String
        Dim InfoBuffer As FixedLengthString

        PathName = "PathName"
        InfoBuffer = New FixedLengthString(2048)
        ProductPath = GetCurrentVersionProductInfoString(PathName, InfoBuffer.Value)
        Get_SE_Path = Split(InfoBuffer.Value, Chr(0))(0)

    End Function

    ''' <summary>
    ''' The translator path is the folder holding the running executable.
    ''' </summary>
    Function Get_InventorTrans_Path() As String

        Dim path As String

        path = My.Application.Info.DirectoryPath

        Get_InventorTrans_Path = path

    End Function

    ''' <summary>
    ''' The loop builds a new string, so fname itself is left unchanged; "my part.stp" becomes
    ''' "my_part.stp". Because count and index are Short, the length must fit in 32767.
    ''' </summary>
    Function RemoveSpaces(ByRef fname As String) As String

        Dim count As Short
        Dim index As Short
        Dim tempstr As String
        Dim ch As String

        tempstr = ""

        count = Microsoft.VisualBasic.Len(fname)
        For index = 1 To count
            ch = Microsoft.VisualBasic.Mid(fname, index, 1)
            If ch = " " Then
                ch = "_"
            End If
            tempstr = tempstr & ch
        Next index

        'Copy the final name to return:
        RemoveSpaces = tempstr

    End Function

    ''' <summary>
    ''' The box shows only an OK button and a warning icon, and it blocks until dismissed.
    ''' </summary>
    Sub ErrMessage(ByRef msgstr As String)
        MsgBox(msgstr, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Solid Edge STEP")
    End Sub

End Module
