' Wraps a stored property value (the inherited NumVal, StrVal and ValFormat) together with its
' property class and unit, so that it can be shown and edited as text. The constructor copies
' class and unit from a property definition and the raw fields from an existing value.
' DisplayValue branches on PropClass and, through objValue, on the data type derived from
' UnitClass. All conversions between text, numbers and units go through UnitMan shared methods.
' Interval properties keep their lower and upper bounds in NumVal(0) and NumVal(1) and cache their
' text in StrVal.
Imports SMAP6.Base
Imports AlleVia.Common

Public Class SMAPValueDef
    Inherits ValueDef
    ''' <summary>
    ''' -1 means unset; DisplayValue then falls into its Case Else and throws NotSupportedException
    ''' for both reading and writing.
    ''' </summary>
    Public PropClass As PROP_CLASS = -1

    ''' <summary>
    ''' UnitClass and Unit at -1 mean "no unit"; in that state the DisplayValue setter lets
    ''' UnitMan.ValueFromString work out the unit from the entered text.
    ''' </summary>
    Public UnitClass As UNIT_CLASS = -1
    Public Unit As UNIT
    ''' <summary>
    ''' Read only by DisplayUnit when UnitClass is custom, and filled by the DisplayUnit setter with
    ''' unit text that did not resolve to a known unit.
    ''' </summary>
    Public CustomUnit As String = ""

    ''' <summary>
    ''' Returns the single UnitMan that SMAPPropMan creates lazily and shares.
    ''' </summary>
    Protected Shared ReadOnly Property um() As UnitMan
        Get
            Return SMAPPropMan.um
        End Get
    End Property

    Public Sub New(ByVal sd As I_SMAPProperty, ByVal sv As I_Value)
        PropClass = DirectCast(sd, I_Property).SmapType
        UnitClass = DirectCast(sd, I_Property).UnitClass
        Unit = sd.Unit

        ValFormat = sv.ValFormat
        NumVal = sv.NumVal
        ' Slot 1 holds the interval's upper bound (see DisplayValue) and is copied explicitly next
        ' to the unindexed assignment above.
        Me.NumVal(1) = sv.NumVal(1)
        StrVal = sv.StrVal
    End Sub

    ''' <summary>
    ''' Datentyp der Eigenschaft über die UnitClass
    ''' </summary>
    Public ReadOnly Property VarType() As SMAP6.Base.VAR_TYPE
        Get
            ' The data type follows UnitClass, so changing DisplayUnit can change how objValue
            ' reads and writes the raw fields.
            Return UnitMan.UnitClassDataType(UnitClass)
        End Get
    End Property
    Public ReadOnly Property DisplayType() As String
        Get
            ' If TypeToString throws for this type, the enum name is shown instead.
            Try
                Return UnitMan.TypeToString(VarType)
            Catch
                Return VarType.ToString
            End Try
        End Get
    End Property

    Public Property DisplayUnit() As String
        Get
            ' A custom unit is returned exactly as it was typed.
            If UnitClass = UNIT_CLASS.custom Then
                Return CustomUnit
            End If
            Return UnitMan.UnitToString(UnitClass, Unit)
        End Get
        Set(ByVal Value As String)
            ' Empty text clears the unit, so the next DisplayValue assignment parses its unit from
            ' the value text.
            If Value = "" Then
                UnitClass = -1
                Unit = -1

            ElseIf Value = "-" Then
                ' der Wert ergibt sich aus dem Unterschied von Upper und Lower Bound.
                UnitClass = UNIT_CLASS.relative
                Unit = UNIT.relative

            Else
                ' Text that raises InvalidFractionException becomes a custom unit. The check below
                ' also keeps the text when UnitFromString itself yields the custom unit.
                Try
                    UnitMan.UnitFromString(Value, UnitClass, Unit)
                Catch ex As InvalidFractionException
                    Unit = UNIT.custom
                    UnitClass = UNIT_CLASS.custom
                End Try
                If Unit = UNIT.custom Then
                    CustomUnit = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Wert im eingestellten Format als String
    ''' </summary>
    ''' <value>Wert als String im eingestellten FOrmat</value>
    ''' <returns>Wert als String im eingestellten FOrmat</returns>
    ''' <remarks>
    ''' Einem Wert wird ein Format zugewiesen, wenn er als String eingegeben wurde (siehe Me.STR).
    ''' </remarks>
    Public Property DisplayValue() As String
        Get
            Dim ihnv As Base.Interval
            Select Case PropClass
                ' An unspecified property shows as empty text.
                Case PROP_CLASS.not_spez
                    Return ""
                Case PROP_CLASS.variabl, PROP_CLASS.konstant
                    If Me.VarType = VAR_TYPE.BOOLEAN Then
                        Try
                            ' Booleans are localized through LRS, keyed by "True" or "False" with
                            ' a "#"-prefixed fallback. If the lookup throws, the plain Boolean
                            ' text is used.
                            Return Singleton(Of LRS).Instance(BOOL.ToString, "#" & BOOL.ToString)
                        Catch
                            Return BOOL.ToString
                        End Try
                    Else
                        ' Values entered as text are shown exactly as typed; all others are
                        ' formatted by UnitMan with their unit and format.
                        If ValFormat = VAL_FORMAT.string_ Then
                            Return StrVal
                        Else
                            Return UnitMan.ValueToString(objValue, UnitClass, Unit, ValFormat)
                        End If
                    End If
                Case PROP_CLASS.intervall
                    ' Text of three or more characters is taken as the interval text cached by the
                    ' setter. Shorter text means the interval is rebuilt from both bounds, each
                    ' converted into Unit.
                    If Len(StrVal) >= 3 Then
                        ' wenn StrVal schon ein Intervall beinhaltet
                        Return StrVal
                    Else
                        ihnv = New Base.Interval(UnitMan.ValueToUnit(Me.NumVal(0), UnitClass, Unit, True), UnitMan.ValueToUnit(Me.NumVal(1), UnitClass, Unit, True))
                        Return ihnv.ToString
                    End If
                Case Else
                    ' Any other class, including the unset -1, is rejected.
                    Throw New NotSupportedException("pc=" & PropClass.ToString)
            End Select
        End Get
        Set(ByVal value As String)
            Select Case PropClass
                Case PROP_CLASS.variabl, PROP_CLASS.konstant
                    ' Or evaluates both sides. If either part of the unit is unset, the unit is
                    ' inferred from the text; otherwise the text is parsed against the known unit.
                    If UnitClass = -1 Or Unit = -1 Then
                        objValue = UnitMan.ValueFromString(value, UnitClass, Unit, ValFormat)
                    Else
                        objValue = UnitMan.ValueFromStringAndUnit(value, UnitClass, Unit, ValFormat)
                    End If
                    ' damit ein geparster String zurüktgeschrieben werden kann.
                    If ValFormat = VAL_FORMAT.string_ Then
                        StrVal = value
                    End If
                Case PROP_CLASS.intervall
                    Dim ihnv As New SmapInterval(value)
                    ' If either bound fails to parse and comes out as NaN, the setter throws
                    ' InvalidCastException carrying the original text.
                    If Double.IsNaN(ihnv.LBound) Or Double.IsNaN(ihnv.UBound) Then
                        Throw New InvalidCastException("cannot parse interval='" & value & "'")
                    End If
                    ' The bounds are read through the Base.Interval view. StrVal gets the
                    ' interval's own ToString, which the getter then returns as long as it has at
                    ' least three characters.
                    Me.NumVal(0) = CType(ihnv, Base.Interval).LBound
                    Me.NumVal(1) = CType(ihnv, Base.Interval).UBound
                    StrVal = ihnv.ToString
                Case Else
                    Throw New NotSupportedException("pc=" & PropClass.ToString)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Zugriff auf den numerischen Wert in gewünschter Einheit
    ''' </summary>
    ''' <param name="iVal">Wert des Intervalls: Min=0, Max=1</param>
    ''' <returns>Wert entsprechend der in UNIT vorgegebenen Einheit</returns>
    Default Public ReadOnly Property NumericValue(ByVal iVal As Integer) As Double
        Get
            ' iVal selects the slot (0 = lower, 1 = upper); the raw number is converted into the
            ' current Unit.
            Return UnitMan.ValueToUnit(Me.NumVal(iVal), UnitClass, Unit, True)
        End Get
    End Property

    Public ReadOnly Property DisplayValueWithUnit() As String
        Get
            ' The unit is appended after a space only when it is non-empty and the value was not
            ' entered as text. And evaluates both operands, so DisplayUnit is always read.
            If DisplayUnit.Length > 0 And ValFormat <> VAL_FORMAT.string_ Then
                Return DisplayValue & " " & DisplayUnit
            Else
                Return DisplayValue
            End If
        End Get
    End Property

    Protected Property STR() As String
        Get
            Return StrVal
        End Get
        Set(ByVal value As String)
            StrVal = value
        End Set
    End Property
    Protected Property DBL() As Double
        Get
            Return NumVal
        End Get
        Set(ByVal value As Double)
            NumVal = value
        End Set
    End Property
    Protected Property BOOL() As Boolean
        Get
            ' Any non-zero number reads as True; the setter stores only 0 or 1.
            Return Not (NumVal = 0)
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                NumVal = 0
            Else
                NumVal = 1
            End If
        End Set
    End Property
    Protected Property DAT() As Date
        Get
            ' Dates are stored in NumVal as OLE Automation doubles.
            Return Date.FromOADate(NumVal)
        End Get
        Set(ByVal value As Date)
            NumVal = value.ToOADate
        End Set
    End Property

    Protected Property objValue() As Object
        Get
            ' Types that are not handled read as Nothing.
            Select Case VarType()
                Case VAR_TYPE.DOUBLE
                    Return DBL
                Case VAR_TYPE.STRING
                    Return STR
                Case VAR_TYPE.BOOLEAN
                    Return BOOL
                Case VAR_TYPE.DATE_
                    Return DAT
                Case Else
                    Return Nothing
            End Select

        End Get
        Set(ByVal value As Object)
            Try
                Select Case VarType()
                    Case VAR_TYPE.DOUBLE
                        DBL = CType(value, Double)
                    Case VAR_TYPE.STRING
                        STR = CType(value, String)
                    Case VAR_TYPE.BOOLEAN
                        BOOL = CType(value, Boolean)
                    Case VAR_TYPE.DATE_
                        DAT = CType(value, Date)
                    Case Else
                        ' For types that are not handled, both raw fields are reset instead of
                        ' being written.
                        StrVal = ""
                        NumVal = 0
                End Select
            Catch ex As InvalidCastException
                ' A failed conversion is rethrown with the offending value and the expected type.
                Throw New InvalidCastException("val='" & value.ToString & "' type=" & VarType.ToString)
            End Try
        End Set

    End Property

    ''' <summary>
    ''' Only the raw value and its format are reset; the class, unit and custom unit text are kept.
    ''' </summary>
    Public Sub Clear()
        NumVal = 0
        StrVal = ""
        ValFormat = VAL_FORMAT.empty
    End Sub

End Class
