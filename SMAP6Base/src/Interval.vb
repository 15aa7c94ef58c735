Imports System.Globalization

''' <summary>A range of numbers, written "lower .. upper".</summary>
Public Class Interval
    Public Const SEPARATOR As String = ".."
    ''' <summary>Brackets around a vector of values, e.g. "( 1; 2 )".</summary>
    Public Shared ReadOnly strBrackets() As Char = {"("c, ")"c, "["c, "]"c, "{"c, "}"c}
    ''' <summary>Separators between the values of a vector.</summary>
    Public Shared ReadOnly strDelims() As Char = {";"c}

    Protected m_LBound As Double
    Protected m_UBound As Double

    Public Sub New(ByVal lower As Double, ByVal upper As Double)
        m_LBound = lower
        m_UBound = upper
    End Sub

    Public ReadOnly Property LBound() As Double
        Get
            Return m_LBound
        End Get
    End Property

    Public ReadOnly Property UBound() As Double
        Get
            Return m_UBound
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_LBound.ToString(CultureInfo.CurrentCulture) & " " & SEPARATOR & " " & m_UBound.ToString(CultureInfo.CurrentCulture)
    End Function
End Class

''' <summary>
''' An interval of a characteristic: the bounds as numbers and as the texts they were written
''' in. A bound text that is no plain number gives the bound NaN.
''' </summary>
Public Class SmapInterval
    Inherits Interval

    Protected m_strLower As String
    Protected m_strUpper As String

    Public Sub New(ByVal lower As Double, ByVal strLower As String, ByVal upper As Double, ByVal strUpper As String)
        MyBase.New(lower, upper)
        m_strLower = strLower
        m_strUpper = strUpper
    End Sub

    ''' <summary>Reads "lower .. upper"; ArgumentException when a part is missing.</summary>
    Public Sub New(ByVal value As String)
        MyBase.New(Double.NaN, Double.NaN)
        Dim i As Integer = If(value, "").IndexOf(SEPARATOR)
        If i < 0 Then Throw New ArgumentException("interval='" & value & "'")
        m_strLower = value.Substring(0, i).Trim
        m_strUpper = value.Substring(i + SEPARATOR.Length).Trim
        If m_strLower = "" OrElse m_strUpper = "" OrElse m_strUpper.Contains(SEPARATOR) Then
            Throw New ArgumentException("interval='" & value & "'")
        End If
        m_LBound = ToNumber(m_strLower)
        m_UBound = ToNumber(m_strUpper)
    End Sub

    Private Shared Function ToNumber(ByVal s As String) As Double
        Dim d As Double
        If Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) OrElse _
           Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        Return Double.NaN
    End Function

    Public ReadOnly Property strLower() As String
        Get
            Return m_strLower
        End Get
    End Property

    Public ReadOnly Property strUpper() As String
        Get
            Return m_strUpper
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_strLower & " " & SEPARATOR & " " & m_strUpper
    End Function
End Class
