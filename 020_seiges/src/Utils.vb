' Holds the shared Options settings and the helpers the startup form uses. Get_SE_Path asks an
' external DLL for the install path, and Set_SE_Path adds that path to this process's PATH if it
' is not already there. RemoveSpaces and ErrMessage are small string and message helpers.
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Module Utils

	Public Options As Options_S

	Private Declare Function RegOpenKey Lib "advapi32.dll" Alias "RegOpenKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
	Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer
	Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
	Private Declare Function GetEnvironmentVariable Lib "kernel32" Alias "GetEnvironmentVariableA" (ByVal lpName As String, ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
	Private Declare Function SetEnvironmentVariable Lib "kernel32" Alias "SetEnvironmentVariableA" (ByVal lpName As String, ByVal lpValue As String) As Integer
	Private Declare Function GetCurrentVersionProductInfoString Lib "jutil.dll" (ByVal lpKey As String, ByVal lpValue As String) As Integer
	Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
	Private Const ERROR_SUCCESS As Short = 0

	Private FileExists As Short
	''' <summary>
	''' Reads PATH into a 2048-character buffer. If the API reports that it needs more room, the
	''' buffer is reallocated to that size and PATH is read again. Only the current process's
	''' environment is changed.
	''' </summary>
	Public Sub Set_SE_Path(ByRef SEPath As String)
		Dim Path As String
		Dim Length As Integer = 2048
		Dim s As New String(Chr(0), Length)
		Length = GetEnvironmentVariable("PATH", s, Length)
		If Length > Len(s) Then
			s = New String(Chr(0), Length)
			Length = GetEnvironmentVariable("PATH", s, Length)
		End If
		If Length > 0 Then
			Path = Left(s, Length)
			Dim iPos As Integer
			Dim sNew As String
			' The check is a case-insensitive substring match, so a longer entry that contains
			' SEPath also counts as present.
			iPos = InStr(1, Path, SEPath, CompareMethod.Text)
			If iPos = 0 Then
				' Avoids a doubled separator: "C:\a;" plus "D:\b" gives "C:\a;D:\b", while "C:\a"
				' gets a ";" inserted first.
				If Right(Path, 1) = ";" Then
					sNew = New String(Chr(0), Len(Path) + Len(SEPath))
					sNew = Path & SEPath
				Else
					sNew = New String(Chr(0), Len(Path) + Len(SEPath) + 1)
					sNew = Path & ";" & SEPath
				End If
				Length = SetEnvironmentVariable("PATH", sNew)
			End If
		End If
	End Sub
	''' <summary>
	''' The DLL writes into a fixed 2048-character buffer. Only the text before the first null
	''' character is returned, so the result is empty when nothing was written.
	''' </summary>
	Public Function Get_SE_Path() As String
		Dim lRet As Integer
		Dim fixstr As New VB6.FixedLengthString(2048)

		lRet = GetCurrentVersionProductInfoString("PathName", fixstr.Value)
		Get_SE_Path = Split(fixstr.Value, Chr(0))(0)
	End Function

	''' <summary>
	''' Replaces each space with an underscore, so "my part" becomes "my_part". The Short counter
	''' limits the input to 32767 characters.
	''' </summary>
	Public Function RemoveSpaces(ByRef fname As String) As String
		Dim i As Short
		Dim sTemp As String
		Dim tlen As Short
		RemoveSpaces = ""
		tlen = Len(fname)
		For i = 1 To tlen
			sTemp = Mid(fname, i, 1)
			If sTemp = " " Then sTemp = "_"
			RemoveSpaces = RemoveSpaces & sTemp
		Next 
	End Function
	
	Public Sub ErrMessage(ByRef msgstr As String)
		MsgBox(msgstr, MsgBoxStyle.Exclamation, "Solid Edge IGES")
	End Sub
End Module
