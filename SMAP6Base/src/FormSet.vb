Imports Microsoft.Win32

''' <summary>
''' The places of the forms of a program, kept per user in the registry
''' (HKCU\Software\SMAP6\&lt;program&gt;\Forms\&lt;form&gt;).
''' </summary>
Public Class FormSet
    Private Shared Function KeyName(ByVal f As Form, ByVal app As String) As String
        Return "Software\SMAP6\" & app & "\Forms\" & f.Name
    End Function

    ''' <summary>Puts the form where and as large as it was last saved.</summary>
    Public Shared Sub GetSet(ByVal f As Form, Optional ByVal app As String = "SMAP6")
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyName(f, app))
            If k Is Nothing Then Return
            f.StartPosition = FormStartPosition.Manual
            f.SetBounds(CInt(k.GetValue("Left", f.Left)), CInt(k.GetValue("Top", f.Top)), _
                        CInt(k.GetValue("Width", f.Width)), CInt(k.GetValue("Height", f.Height)))
        End Using
    End Sub

    ''' <summary>Puts the form where it was last saved, keeping its size.</summary>
    Public Shared Sub GetFormLocation(ByVal f As Form, Optional ByVal app As String = "SMAP6")
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyName(f, app))
            If k Is Nothing Then Return
            f.Location = New Point(CInt(k.GetValue("Left", f.Left)), CInt(k.GetValue("Top", f.Top)))
        End Using
    End Sub

    ''' <summary>Keeps the place and size of the form.</summary>
    Public Shared Sub SaveSet(ByVal f As Form, Optional ByVal app As String = "SMAP6")
        Dim b As Rectangle = If(f.WindowState = FormWindowState.Normal, f.Bounds, f.RestoreBounds)
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyName(f, app))
            k.SetValue("Left", b.Left)
            k.SetValue("Top", b.Top)
            k.SetValue("Width", b.Width)
            k.SetValue("Height", b.Height)
        End Using
    End Sub
End Class
