Imports System.Globalization

''' <summary>
''' Units and value texts. Numeric values are kept in the base unit of their class (metre, radian,
''' kilogram, pascal, fraction for percent) and shown in a unit of that class: "12.5 mm" is kept
''' as 0.0125. Text that is no number is kept as text with the format VAL_FORMAT.str.
''' </summary>
Public Class UnitMan

    Private Class UnitDef
        Public uc As UNIT_CLASS
        Public u As UNIT
        Public Text As String
        Public Factor As Double
        Public Sub New(ByVal c As UNIT_CLASS, ByVal un As UNIT, ByVal t As String, ByVal f As Double)
            uc = c : u = un : Text = t : Factor = f
        End Sub
    End Class

    Private Shared ReadOnly Units() As UnitDef = { _
        New UnitDef(UNIT_CLASS.LENGTH, UNIT.MILLIMETER, "mm", 0.001), _
        New UnitDef(UNIT_CLASS.LENGTH, UNIT.CENTIMETER, "cm", 0.01), _
        New UnitDef(UNIT_CLASS.LENGTH, UNIT.METER, "m", 1), _
        New UnitDef(UNIT_CLASS.LENGTH, UNIT.INCH, "in", 0.0254), _
        New UnitDef(UNIT_CLASS.LENGTH, UNIT.FOOT, "ft", 0.3048), _
        New UnitDef(UNIT_CLASS.ANGLE, UNIT.DEG, "°", Math.PI / 180), _
        New UnitDef(UNIT_CLASS.ANGLE, UNIT.RAD, "rad", 1), _
        New UnitDef(UNIT_CLASS.MASS, UNIT.GRAM, "g", 0.001), _
        New UnitDef(UNIT_CLASS.MASS, UNIT.KILOGRAM, "kg", 1), _
        New UnitDef(UNIT_CLASS.MASS, UNIT.POUND, "lb", 0.45359237), _
        New UnitDef(UNIT_CLASS.PRESSURE_CLASS, UNIT.BAR, "bar", 100000.0), _
        New UnitDef(UNIT_CLASS.PRESSURE_CLASS, UNIT.PASCAL, "Pa", 1), _
        New UnitDef(UNIT_CLASS.PRESSURE_CLASS, UNIT.PSI, "psi", 6894.757293168), _
        New UnitDef(UNIT_CLASS.PERCENT, UNIT.PERCENT, "%", 0.01), _
        New UnitDef(UNIT_CLASS.DEC, UNIT.DEC0, "", 1)}

    ''' <summary>Unit classes offered for choice, in this order.</summary>
    Private Shared ReadOnly Classes() As UNIT_CLASS = { _
        UNIT_CLASS.none, UNIT_CLASS.DEC, UNIT_CLASS.LENGTH, UNIT_CLASS.ANGLE, UNIT_CLASS.MASS, _
        UNIT_CLASS.PRESSURE_CLASS, UNIT_CLASS.PERCENT, UNIT_CLASS.BOOL, UNIT_CLASS.Time, _
        UNIT_CLASS.PLAIN_STRING, UNIT_CLASS.custom}

    Private Shared Function Find(ByVal uc As UNIT_CLASS, ByVal u As UNIT) As UnitDef
        For Each d As UnitDef In Units
            If d.uc = uc AndAlso d.u = u Then Return d
        Next
        Return Nothing
    End Function

    ''' <summary>The unit of a text, preferring the class uc; Nothing for an unknown text.</summary>
    Private Shared Function FindText(ByVal t As String, ByVal uc As UNIT_CLASS) As UnitDef
        If t = "deg" Then t = "°"
        Dim other As UnitDef = Nothing
        For Each d As UnitDef In Units
            If d.Text <> "" AndAlso d.Text = t Then
                If d.uc = uc Then Return d
                If other Is Nothing Then other = d
            End If
        Next
        Return other
    End Function

    Private Shared Function Factor(ByVal uc As UNIT_CLASS, ByVal u As UNIT) As Double
        Dim d As UnitDef = Find(uc, u)
        If d Is Nothing Then Return 1
        Return d.Factor
    End Function

#Region " Classes and units "
    Public Shared Function UnitToString(ByVal uc As UNIT_CLASS, ByVal u As UNIT) As String
        Dim d As UnitDef = Find(uc, u)
        If d Is Nothing Then Return ""
        Return d.Text
    End Function

    ''' <summary>
    ''' Sets class and unit from a unit text: a unit of class uc when it has one of that text,
    ''' else of any class. Throws UnknownUnitException for any other text.
    ''' </summary>
    Public Shared Sub UnitFromString(ByVal s As String, ByRef uc As UNIT_CLASS, ByRef u As UNIT)
        Dim d As UnitDef = FindText(If(s, "").Trim, uc)
        If d Is Nothing Then Throw New UnknownUnitException(s)
        uc = d.uc
        u = d.u
    End Sub

    Public Shared Function UnitClassToString(ByVal uc As UNIT_CLASS) As String
        Dim name As String
        Select Case uc
            Case UNIT_CLASS.none : name = "None"
            Case UNIT_CLASS.DEC : name = "Number"
            Case UNIT_CLASS.LENGTH : name = "Length"
            Case UNIT_CLASS.ANGLE : name = "Angle"
            Case UNIT_CLASS.MASS : name = "Mass"
            Case UNIT_CLASS.PRESSURE_CLASS : name = "Pressure"
            Case UNIT_CLASS.PERCENT : name = "Percent"
            Case UNIT_CLASS.BOOL : name = "Boolean"
            Case UNIT_CLASS.Time : name = "Date"
            Case UNIT_CLASS.PLAIN_STRING : name = "Text"
            Case UNIT_CLASS.custom : name = "Custom"
            Case Else : Return uc.ToString
        End Select
        Return Singleton(Of LRS).Instance("uc" & name, name)
    End Function

    ''' <summary>The class of a class name (as UnitClassToString gives it, or the enum name); else unknown.</summary>
    Public Shared Function UnitClassFromString(ByVal s As String) As UNIT_CLASS
        For Each uc As UNIT_CLASS In Classes
            If String.Compare(UnitClassToString(uc), s, True) = 0 OrElse String.Compare(uc.ToString, s, True) = 0 Then Return uc
        Next
        Return UNIT_CLASS.unknown
    End Function

    Public Shared Function HasUnit(ByVal uc As UNIT_CLASS, ByVal u As UNIT) As Boolean
        Return Find(uc, u) IsNot Nothing
    End Function

    Public Shared Function AllUnits(ByVal uc As UNIT_CLASS) As List(Of UNIT)
        Return (From d In Units Where d.uc = uc Select d.u).ToList
    End Function

    ''' <summary>The unit texts of a class, separated by "|".</summary>
    Public Shared Function AllUnitStrings(ByVal uc As UNIT_CLASS) As String
        Return String.Join("|", From d In Units Where d.uc = uc Select d.Text)
    End Function

    ''' <summary>The names of the unit classes offered for choice, separated by "|".</summary>
    Public Shared ReadOnly Property AllUnitClassStrings() As String
        Get
            Return String.Join("|", From uc In Classes Select UnitClassToString(uc))
        End Get
    End Property

    ''' <summary>The first unit of a class (mm, °, g, bar, %); none for a class without units.</summary>
    Public Shared Function DefaultUnit(ByVal uc As UNIT_CLASS) As UNIT
        For Each d As UnitDef In Units
            If d.uc = uc Then Return d.u
        Next
        Return UNIT.none
    End Function

    Public Shared ReadOnly Property DefaultDegUnit() As UNIT
        Get
            Return UNIT.DEG
        End Get
    End Property

    Public Shared ReadOnly Property DefaultInchUnit() As UNIT
        Get
            Return UNIT.INCH
        End Get
    End Property

    ''' <summary>The data type of the values of a class; NotSupportedException for unknown and NULL.</summary>
    Public Shared Function UnitClassDataType(ByVal uc As UNIT_CLASS) As VAR_TYPE
        Select Case uc
            Case UNIT_CLASS.BOOL : Return VAR_TYPE.bool
            Case UNIT_CLASS.Time : Return VAR_TYPE.Dat
            Case UNIT_CLASS.PLAIN_STRING : Return VAR_TYPE.CHAR
            Case UNIT_CLASS.unknown, UNIT_CLASS.NULL : Throw New NotSupportedException("uc=" & uc.ToString)
            Case Else : Return VAR_TYPE.Float
        End Select
    End Function

    ''' <summary>The localised name of a data type, the enum name without a translation. As in
    ''' 015's PropItem, the text under "dt" plus the name starts with "dt", which is cut off.</summary>
    Public Shared Function TypeToString(ByVal t As VAR_TYPE) As String
        Return Singleton(Of LRS).Instance("dt" & t.ToString, "dt" & t.ToString).Substring(2)
    End Function
#End Region

#Region " Values "
    ''' <summary>A value in the base unit of uc, given in unit u.</summary>
    Public Shared Function ValueFromUnit(ByVal value As Double, ByVal uc As UNIT_CLASS, ByVal u As UNIT) As Double
        Return value * Factor(uc, u)
    End Function

    ''' <summary>A value of the base unit of uc in unit u; bRound drops the digits beyond 12 significant ones.</summary>
    Public Shared Function ValueToUnit(ByVal value As Double, ByVal uc As UNIT_CLASS, ByVal u As UNIT, ByVal bRound As Boolean) As Double
        Dim v As Double = value / Factor(uc, u)
        If bRound AndAlso v <> 0 AndAlso Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v) Then
            Dim digits As Integer = 11 - CInt(Math.Floor(Math.Log10(Math.Abs(v))))
            If digits >= 0 AndAlso digits <= 15 Then v = Math.Round(v, digits)
        End If
        Return v
    End Function

    ''' <summary>True for a plain number text (current culture or invariant).</summary>
    Public Shared Function IsNumStr(ByVal s As String) As Boolean
        Dim d As Double
        Return ParseNumber(s, d)
    End Function

    Private Shared Function ParseNumber(ByVal s As String, ByRef d As Double) As Boolean
        If s Is Nothing Then Return False
        s = s.Trim
        Return Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) OrElse _
               Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d)
    End Function

    ''' <summary>Reads "n", "a/b" or "n a/b" (also negative); a fraction sets vf to FRACTION.</summary>
    Private Shared Function ParseValue(ByVal s As String, ByRef d As Double, ByRef vf As VAL_FORMAT) As Boolean
        If ParseNumber(s, d) Then
            If vf <> VAL_FORMAT.INT AndAlso vf <> VAL_FORMAT.I2 AndAlso vf <> VAL_FORMAT.FRACTION Then vf = VAL_FORMAT.GENERAL
            Return True
        End If
        Dim t As String = s.Trim
        Dim neg As Boolean = t.StartsWith("-")
        If neg Then t = t.Substring(1).Trim
        Dim parts() As String = t.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If parts.Length < 1 OrElse parts.Length > 2 Then Return False
        Dim fr() As String = parts(parts.Length - 1).Split("/"c)
        Dim whole, num, den As Double
        If fr.Length <> 2 OrElse Not ParseNumber(fr(0), num) OrElse Not ParseNumber(fr(1), den) OrElse den = 0 Then Return False
        If parts.Length = 2 AndAlso Not ParseNumber(parts(0), whole) Then Return False
        d = whole + num / den
        If neg Then d = -d
        vf = VAL_FORMAT.FRACTION
        Return True
    End Function

    ''' <summary>Splits a trailing unit text ("12.5 mm", "12.5mm") off a value text.</summary>
    Private Shared Sub SplitUnit(ByVal s As String, ByRef strNum As String, ByRef strUnit As String)
        strNum = s.Trim
        strUnit = ""
        Dim best As String = ""
        For Each d As UnitDef In Units
            For Each t As String In New String() {d.Text, If(d.u = UNIT.DEG AndAlso d.uc = UNIT_CLASS.ANGLE, "deg", "")}
                If t <> "" AndAlso t.Length > best.Length AndAlso strNum.EndsWith(t) AndAlso IsNumberText(strNum.Substring(0, strNum.Length - t.Length)) Then best = t
            Next
        Next
        If best <> "" Then
            strUnit = best
            strNum = strNum.Substring(0, strNum.Length - best.Length).Trim
        End If
    End Sub

    Private Shared Function IsNumberText(ByVal s As String) As Boolean
        Dim d As Double, vf As VAL_FORMAT
        Return ParseValue(s, d, vf)
    End Function

    Private Shared Function FormatNumber(ByVal v As Double, ByVal vf As VAL_FORMAT) As String
        Dim c As CultureInfo = CultureInfo.CurrentCulture
        Select Case vf
            Case VAL_FORMAT.INT : Return Math.Round(v).ToString("0", c)
            Case VAL_FORMAT.I2 : Return v.ToString("0.00", c)
            Case VAL_FORMAT.FRACTION
                Dim whole As Double = Math.Truncate(v)
                Dim n As Integer = CInt(Math.Round(Math.Abs(v - whole) * 64))
                If n = 64 Then whole += Math.Sign(v) : n = 0
                If n = 0 Then Return whole.ToString("0", c)
                Dim den As Integer = 64
                While n Mod 2 = 0
                    n \= 2 : den \= 2
                End While
                Dim f As String = n & "/" & den
                If whole = 0 Then Return If(v < 0, "-", "") & f
                Return whole.ToString("0", c) & " " & f
            Case Else : Return v.ToString(c)
        End Select
    End Function

    ''' <summary>
    ''' The text of a value: a number (in the base unit of uc) is given in unit u and the format vf,
    ''' without the unit text; Booleans, dates and texts as they are.
    ''' </summary>
    Public Shared Function ValueToString(ByVal value As Object, ByVal uc As UNIT_CLASS, Optional ByVal u As UNIT = UNIT.none, Optional ByVal vf As VAL_FORMAT = VAL_FORMAT.GENERAL) As String
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
        If TypeOf value Is Boolean Then Return CBool(value).ToString
        If TypeOf value Is Date Then Return CDate(value).ToString("d", CultureInfo.CurrentCulture)
        If TypeOf value Is String OrElse vf = VAL_FORMAT.str Then Return CStr(value)
        Return FormatNumber(ValueToUnit(CDbl(value), uc, u, True), vf)
    End Function

    ''' <summary>
    ''' Reads a value text without a given unit: a unit text at its end sets uc and u, and the
    ''' number goes into the base unit of that class (without one the number is kept as it is).
    ''' Text that is no number comes back as text (vf = str; an unknown class becomes text).
    ''' </summary>
    Public Shared Function ValueFromString(ByVal s As String, ByRef uc As UNIT_CLASS, ByRef u As UNIT, ByRef vf As VAL_FORMAT) As Object
        Select Case uc
            Case UNIT_CLASS.BOOL, UNIT_CLASS.Time, UNIT_CLASS.PLAIN_STRING
                Return ValueFromStringAndUnit(s, uc, u, vf)
        End Select
        Dim strNum As String = Nothing, strUnit As String = Nothing, d As Double
        SplitUnit(If(s, ""), strNum, strUnit)
        If Not ParseValue(strNum, d, vf) Then
            vf = VAL_FORMAT.str
            If uc = UNIT_CLASS.unknown Then uc = UNIT_CLASS.PLAIN_STRING : u = UNIT.none
            Return s
        End If
        If strUnit <> "" Then
            UnitFromString(strUnit, uc, u)
        ElseIf uc = UNIT_CLASS.unknown Then
            uc = UNIT_CLASS.none : u = UNIT.none
        End If
        Return ValueFromUnit(d, uc, u)
    End Function

    ''' <summary>
    ''' Reads a value text of class uc given in unit u, into the base unit of uc. A unit text at
    ''' its end must be u: another unit of the class throws UnitMismatchException, a unit of
    ''' another class UnitClassMismatchException (each naming the unit the text wants).
    ''' </summary>
    Public Shared Function ValueFromStringAndUnit(ByVal s As String, ByVal uc As UNIT_CLASS, Optional ByVal u As UNIT = UNIT.none, Optional ByRef vf As VAL_FORMAT = VAL_FORMAT.GENERAL) As Object
        s = If(s, "")
        Select Case uc
            Case UNIT_CLASS.BOOL
                Dim b As Boolean, d As Double
                If Boolean.TryParse(s.Trim, b) Then Return b
                If ParseNumber(s, d) Then Return d <> 0
                Throw New InvalidCastException("bool='" & s & "'")
            Case UNIT_CLASS.Time
                Return Date.Parse(s, CultureInfo.CurrentCulture)
            Case UNIT_CLASS.PLAIN_STRING
                vf = VAL_FORMAT.str
                Return s
        End Select
        Dim strNum As String = Nothing, strUnit As String = Nothing, v As Double
        If uc = UNIT_CLASS.custom OrElse uc = UNIT_CLASS.relative Then
            strNum = s.Trim : strUnit = ""
        Else
            SplitUnit(s, strNum, strUnit)
        End If
        If Not ParseValue(strNum, v, vf) Then
            vf = VAL_FORMAT.str
            Return s
        End If
        If strUnit <> "" Then
            Dim d As UnitDef = FindText(strUnit, uc)
            If d.uc <> uc Then Throw New UnitClassMismatchException(s, uc, d.uc)
            If d.u <> u Then Throw New UnitMismatchException(s, u, d.u)
        End If
        Return ValueFromUnit(v, uc, u)
    End Function
#End Region

End Class
