' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6): the twips/pixels
' conversions, FixedLengthString and the mapping of Windows drive paths used by the file list controls.
Imports System.Drawing

Namespace Microsoft.VisualBasic.Compatibility.VB6

    <HideModuleName()> Public Module Support

        Private Function TwipsPerPixel(ByVal horizontal As Boolean) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return 1440.0 / If(horizontal, g.DpiX, g.DpiY)
            End Using
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixel(True)
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixel(False)
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixel(True)
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixel(False)
        End Function

        ' A Windows path ("c:\temp") on a system without drive letters names the same path from the root ("/temp").
        Friend Function LocalPath(ByVal p As String) As String
            If IO.Path.DirectorySeparatorChar = "/"c Then
                If p.Length >= 2 AndAlso p(1) = ":"c AndAlso Char.IsLetter(p(0)) Then p = p.Substring(2)
                p = p.Replace("\"c, "/"c)
                If p = "" Then p = "/"
            End If
            p = IO.Path.GetFullPath(p)
            If p.Length > 1 AndAlso p <> IO.Path.GetPathRoot(p) Then p = p.TrimEnd(IO.Path.DirectorySeparatorChar)
            Return p
        End Function
    End Module

    ''' <summary>A string of a fixed number of characters: shorter values are padded with spaces, longer ones cut.</summary>
    Public Class FixedLengthString
        Private ReadOnly m_Length As Integer
        Private m_Value As String

        Public Sub New(ByVal MaxChars As Integer)
            m_Length = MaxChars
            m_Value = New String(ChrW(0), MaxChars)
        End Sub

        Public Property Value() As String
            Get
                Return m_Value
            End Get
            Set(ByVal v As String)
                If v Is Nothing Then v = ""
                m_Value = If(v.Length >= m_Length, v.Substring(0, m_Length), v.PadRight(m_Length))
            End Set
        End Property
    End Class
End Namespace
