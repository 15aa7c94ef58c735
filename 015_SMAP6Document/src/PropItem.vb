' PropItem holds one property of a part: its identity (id, part, language, name, key), its unit
' class and unit, and one or more values stored as numbers or text. Index 0 of a value lives in
' m_numVal, m_strVal and m_nValFormat, and further indices live in three parallel arrays.
' nMultiValClass decides whether there is one value, an interval of two or a vector of any length.
' Text enters through strDisplayValueWithUnit, which splits off the unit into strUnit, and through
' strDisplayValue, which picks or detects the multi-value class and parses each piece through
' UnitMan, adopting the unit class or unit that a mismatch exception asks for. nType follows from
' UnitClass, so the unit should be set before values are read or written as objects.
Imports System.ComponentModel
Imports AlleVia.Common
Imports AlleVia.Base
Imports SMAP6.Base

''' <remarks>
''' the ID properties are declared Overridable to be overridden in some derived classes  
''' </remarks>
Public Class PropItem
    Inherits LogBase
    Implements I_SMAPProperty
    Implements I_Check

    'property ID
    Protected m_iProp As Integer
    Protected m_iPart As Integer
    Protected m_nLangID As Language = Language.Empty
    Friend m_strName As String = ""
    ''' <summary>
    ''' Key returned by every getKey overload.
    ''' </summary>
    Friend m_guidProp As String

    ''' <summary>
    ''' Prefix of the LRS keys for type names; its length of 2 is also the number of leading
    ''' characters cut from each looked-up text.
    ''' </summary>
    Private Const DT As String = "dt"

    Friend m_nFlags As PROP_FLAG = 0
    Friend m_strLabel As String = ""

    Friend m_nUnitClass As UNIT_CLASS = -1
    Friend m_nUnit As UNIT = -1
    Friend m_strCustomUnit As String = ""

    ''' <summary>
    ''' True only while DetectMultival runs; it makes the interval branch of the strDisplayValue
    ''' setter rethrow parse errors so detection can move on to the next class.
    ''' </summary>
    Private bDetectingMultiVal As Boolean = False

    'Principal value
    Protected m_numVal As Double = 0.0
    Protected m_strVal As String = ""
    Friend m_nValFormat As VAL_FORMAT = -1

    ''' <summary>
    ''' Starts as unknown, so the first assignment to strDisplayValue decides whether the text is a
    ''' single value, an interval or a vector.
    ''' </summary>
    Friend m_nMultiValClass As MULTI_VAL_CLASS = MULTI_VAL_CLASS.unknown

    'Aliases
    Private m_multiNumVal() As Double
    ''' <summary>
    ''' The three arrays run in parallel and are allocated, resized and released together by
    ''' nMultiValClass and nValSum. Slot 0 is never read through the indexed accessors, which use
    ''' the scalar fields for index 0, so an interval keeps its upper end in slot 1.
    ''' </summary>
    Private m_multiStrVal() As String

    Private m_multiValFormat() As VAL_FORMAT

    ''' <summary>
    ''' Public, so direct writes skip the numeric test in the strVariable setter; Check repeats that
    ''' test on this field.
    ''' </summary>
    Public m_strVariable As String = ""

    Friend m_bIsDefault As Boolean

    ''' <summary>
    ''' Shared by every PropItem: the parameterless and id constructors create it only when none
    ''' exists yet, while the UnitMan constructor replaces it for all instances.
    ''' </summary>
    Public Shared um As UnitMan

    Sub New()
        Me.m_iProp = 0
        Me.m_iPart = 0
        Me.m_nLangID = Language.Empty
        If um Is Nothing Then _
            um = New UnitMan
    End Sub

    Sub New(ByRef um As UnitMan)
        Me.m_iProp = 0
        Me.m_iPart = 0
        Me.m_nLangID = Language.Empty
        PropItem.um = um
    End Sub

    Sub New(ByVal iProp As Integer, Optional ByVal iPart As Integer = 0, Optional ByVal nLangID As Language = Language.Empty)
        Me.m_iProp = iProp
        Me.m_iPart = iPart
        Me.m_nLangID = nLangID
        If um Is Nothing Then _
            um = New UnitMan
    End Sub

#Region " --------------------------------------- ID "

    <Category("ID")>
    Public Overridable Property ID As Integer Implements I_Property.ID
        Get
            Return m_iProp
        End Get
        Set(ByVal value As Integer)
            m_iProp = value
        End Set
    End Property
    <Category("ID")>
    Public Overridable Property iPart As Integer
        Get
            Return m_iPart
        End Get
        Set(ByVal value As Integer)
            m_iPart = value
        End Set
    End Property

    <Category("ID")>
    Public Overridable Property Lang As Language Implements I_Property.Lang
        Get
            Return m_nLangID
        End Get
        Set(ByVal value As Language)
            m_nLangID = value
        End Set
    End Property

    <Category("ID")>
    Public Overridable Property Name As String Implements I_Property.Name
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property

    <Category("ID")>
    Public Overridable Property GUIDProp As String Implements I_Property.GUIDProp
        Get
            Return m_guidProp
        End Get
        Set(ByVal value As String)
            m_guidProp = value
        End Set
    End Property

    ' The names the part editor reads and sets for ID, Lang, Name, UnitClass and Unit.
    Public ReadOnly Property iProp As Integer
        Get
            Return ID
        End Get
    End Property
    Public ReadOnly Property nLangID As Language
        Get
            Return Lang
        End Get
    End Property
    Public Property strName As String
        Get
            Return Name
        End Get
        Set(ByVal value As String)
            Name = value
        End Set
    End Property
    ''' <summary>
    ''' Forwarding through the overridable UnitClass and Unit keeps derived-class overrides and the
    ''' unit reconciliation in the UnitClass setter in effect.
    ''' </summary>
    Public Property nUnitClass As UNIT_CLASS
        Get
            Return UnitClass
        End Get
        Set(ByVal value As UNIT_CLASS)
            UnitClass = value
        End Set
    End Property
    Public Property nUnit As UNIT
        Get
            Return Unit
        End Get
        Set(ByVal value As UNIT)
            Unit = value
        End Set
    End Property
#End Region

#Region " -------------------------------- definitions "

    <Category("Definition")> Public ReadOnly Property nType As VAR_TYPE
        Get
            Try
                ' The value type is whatever UnitMan assigns to the current unit class; any
                ' exception from that lookup yields -1 instead of propagating.
                Return UnitMan.UnitClassDataType(UnitClass)
            Catch ex As Exception
                Return -1
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Accepts either the localized label or the enum name, compared case-insensitively. The label
    ''' is read from LRS under "dt" plus the enum name, with "dt#" plus the name as second argument,
    ''' and the first two characters are cut before comparing; text matching none of the four types
    ''' throws NotSupportedException.
    ''' </summary>
    Public Shared Function TypeFromString(ByVal strType As String) As VAR_TYPE
        Select Case strType.ToUpper
            Case Singleton(Of LRS).Instance(DT & VAR_TYPE.bool.ToString, "dt#" & VAR_TYPE.bool.ToString).Substring(Len(DT)).ToUpper, (VAR_TYPE.bool).ToString.ToUpper
                Return VAR_TYPE.bool
            Case Singleton(Of LRS).Instance(DT & VAR_TYPE.Dat.ToString, "dt#" & VAR_TYPE.Dat.ToString).Substring(Len(DT)).ToUpper, (VAR_TYPE.Dat).ToString.ToUpper
                Return VAR_TYPE.Dat
            Case Singleton(Of LRS).Instance(DT & VAR_TYPE.Float.ToString, "dt#" & VAR_TYPE.Float.ToString).Substring(Len(DT)).ToUpper, (VAR_TYPE.Float).ToString.ToUpper
                Return VAR_TYPE.Float
            Case Singleton(Of LRS).Instance(DT & VAR_TYPE.CHAR.ToString, "dt#" & VAR_TYPE.CHAR.ToString).Substring(Len(DT)).ToUpper, (VAR_TYPE.CHAR).ToString.ToUpper
                Return VAR_TYPE.CHAR
            Case Else
                Throw New NotSupportedException("type='" & strType & "'")
        End Select
    End Function
    ''' <summary>
    ''' Inverse of TypeFromString, using the same LRS key and the same two-character cut. When the
    ''' cut text is exactly "#" or the lookup throws, the enum name is returned instead, so the
    ''' result is never empty.
    ''' </summary>
    Public Shared Function TypeToString(ByVal nType As VAR_TYPE) As String
        Dim strRet As String = ""
        Try
            strRet = Singleton(Of LRS).Instance(DT & nType.ToString, "dt#" & nType.ToString).Substring(Len(DT))
            If strRet = "#" Then
                strRet = ""
            End If
        Catch
            strRet = ""
        End Try
        If strRet = "" Then _
            strRet = nType.ToString
        Return strRet
    End Function
    <Category("Definition")> Public Overridable ReadOnly Property strType As String
        Get
            Try
                Return TypeToString(nType)
            Catch
                Return nType.ToString
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Combines the value shape with bIsConst: a constant single value gives constSingleSmapProp
    ''' and a constant interval gives constIntervalSmapProp. A non-constant single or interval gives
    ''' singleSmapProp. Vector has no class and throws.
    ''' </summary>
    <Category("Definition")>
    Public ReadOnly Property nPropClass As PROP_CLASS
        Get
            Select Case nMultiValClass
                Case MULTI_VAL_CLASS.unknown
                    Return PROP_CLASS.unknown
                Case MULTI_VAL_CLASS.single
                    If bIsConst Then Return PROP_CLASS.constSingleSmapProp Else Return PROP_CLASS.singleSmapProp
                Case MULTI_VAL_CLASS.interval
                    If bIsConst Then Return PROP_CLASS.constIntervalSmapProp Else Return PROP_CLASS.singleSmapProp
                Case MULTI_VAL_CLASS.vector
                    Throw New NotSupportedException
                Case Else
                    Throw New NotSupportedException("mval=" & nMultiValClass.ToString)
            End Select
        End Get
    End Property
    <Category("Definition")> Public Property Flags As PROP_FLAG Implements I_SMAPProperty.Flags
        Get
            Return m_nFlags
        End Get
        Set(ByVal value As PROP_FLAG)
            m_nFlags = value
        End Set
    End Property
    <Category("Definition")> Public Property Label As String Implements I_SMAPProperty.Label
        Get
            Return m_strLabel
        End Get
        Set(ByVal value As String)
            m_strLabel = value
        End Set
    End Property
#End Region

#Region " --------------------------------------- Unit"

    <Category("Unit")> Public Overridable Property UnitClass As UNIT_CLASS Implements I_Property.UnitClass
        Get
            Return m_nUnitClass
        End Get
        Set(ByVal value As UNIT_CLASS)
            ' Switching to a different known class keeps the current unit only if UnitMan reports
            ' it belongs to the new class; otherwise the unit drops to none. Setting unknown or
            ' the same class never touches Unit.
            If value <> UNIT_CLASS.unknown And value <> m_nUnitClass Then
                If Not UnitMan.HasUnit(value, m_nUnit) Then _
                    m_nUnit = UNIT.none
            End If
            m_nUnitClass = value
        End Set
    End Property

    <Category("Unit")> Public Overridable Property strUnitClass As String
        Get
            Return UnitMan.UnitClassToString(UnitClass)
        End Get
        Set(ByVal value As String)
            UnitClass = UnitMan.UnitClassFromString(value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as given without checking it against UnitClass; only the UnitClass setter reconciles
    ''' the two.
    ''' </summary>
    <Category("Unit")> Public Overridable Property Unit As UNIT Implements I_SMAPProperty.Unit
        Get
            Return m_nUnit
        End Get
        Set(ByVal value As UNIT)
            m_nUnit = value
        End Set
    End Property

    <Category("Unit")> Public Overridable Property CustomUnit As String Implements I_SMAPProperty.CustomUnit
        Get
            Return m_strCustomUnit
        End Get
        Set(ByVal value As String)
            m_strCustomUnit = value
        End Set
    End Property

    ''' <summary>
    ''' interprets CustomUnit if Unit == custom
    ''' updates UnitClass and Unit from string if possible
    ''' </summary>
    <Category("Unit")> Public Overridable Property strUnit As String
        Get
            ' With a custom class the free text in CustomUnit is shown instead of a UnitMan unit
            ' name.
            If UnitClass = UNIT_CLASS.custom Then Return CustomUnit Else Return UnitMan.UnitToString(UnitClass, Unit)
        End Get
        Set(ByVal value As String)
            ' Empty text marks class and unit as unknown, which makes later value parsing ignore
            ' units; "-" means explicitly unit-less.
            If value = "" Then
                UnitClass = UNIT_CLASS.unknown
                Unit = UNIT.unknown
                Return
            End If
            If value = "-" Then
                UnitClass = UNIT_CLASS.none
                Unit = UNIT.none
                Return
            End If
            ' Unit text that UnitMan does not know becomes a custom unit whose raw text is kept.
            ' For example, "widgets" gives UnitClass custom, Unit custom and CustomUnit "widgets".
            Try
                UnitMan.UnitFromString(value, UnitClass, Unit)
            Catch ex As UnknownUnitException
                UnitClass = UNIT_CLASS.custom
                Unit = UNIT.custom
            End Try
            ' Also runs when UnitMan itself yields a custom unit, so CustomUnit stays in step
            ' either way.
            If Unit = UNIT.custom Then
                CustomUnit = value
            End If
        End Set
    End Property
#End Region

#Region " -------------------------------------- Value "

    ''' <summary>
    ''' Sets Units from String if Value contains " <unit>" at the end. 
    ''' returns value as String only adapting numVal through Units, not through ValFormat.
    ''' </summary>
    ''' <remarks>
    ''' only values are affected by Units and ValFormat, not any description with this Value
    ''' if Value is not string but vector, a vector is required
    ''' this Property makes no sense for objValue of type date
    ''' </remarks>
    Protected Property strDisplayValue(ByVal iVal As Integer) As String
        Get
            ' Text-format values return the stored text unchanged; everything else is formatted by
            ' UnitMan from the typed value in the current unit and format.
            If iVal = 0 Then
                If nValFormat = VAL_FORMAT.str Then Return strVal
                Return UnitMan.ValueToString(objValue, UnitClass, Unit, nValFormat)
            Else
                If Me.nValFormat(iVal) = VAL_FORMAT.str Then Return Me.strVal(iVal)
                Return UnitMan.ValueToString(objValue(iVal), UnitClass, Unit, Me.nValFormat(iVal))
            End If
        End Get
        Set(ByVal value As String)
            ' The stored text is cleared first so that a value ending up numeric leaves no stale
            ' text behind; it is refilled below only when the format is str.
            Me.strVal(iVal) = ""
            If iVal = 0 Then
                If UnitClass = UNIT_CLASS.unknown Or Unit = UNIT.unknown Then
                    objValue = UnitMan.ValueFromString(value, UnitClass, Unit, nValFormat)
                Else
                    Try
                        objValue = UnitMan.ValueFromStringAndUnit(value, UnitClass, Unit, nValFormat)
                    Catch ex As UnitClassMismatchException
                        ' On a class mismatch the wanted class is adopted and the whole setter
                        ' runs again with the same text; a unit mismatch is handled the same way.
                        ' The recursion ends when parsing succeeds or throws any other exception.
                        ' For example, text with a unit of another class first switches UnitClass,
                        ' which may reset Unit to none, and the retry may then adopt the wanted
                        ' unit.
                        UnitClass = ex.ucWant
                        strDisplayValue(0) = value
                        Return
                    Catch ex As UnitMismatchException
                        Unit = ex.uWant
                        strDisplayValue(0) = value
                        Return
                    End Try
                End If
                ' The format is tested after parsing, so whatever format is in effect at that
                ' point decides whether the raw text is kept too.
                If nValFormat = VAL_FORMAT.str Then
                    strVal = value
                End If
            Else
                ' Same steps for indices above 0, using the per-index format; writes reach the
                ' arrays only when they are allocated.
                If UnitClass = UNIT_CLASS.unknown Or Unit = UNIT.unknown Then
                    objValue(iVal) = UnitMan.ValueFromString(value, UnitClass, Unit, Me.nValFormat(iVal))
                Else
                    Try
                        objValue(iVal) = UnitMan.ValueFromStringAndUnit(value, UnitClass, Unit, Me.nValFormat(iVal))
                    Catch ex As UnitClassMismatchException
                        UnitClass = ex.ucWant
                        strDisplayValue(iVal) = value
                        Return
                    Catch ex As UnitMismatchException
                        Unit = ex.uWant
                        strDisplayValue(iVal) = value
                        Return
                    End Try
                End If
                If Me.nValFormat(iVal) = VAL_FORMAT.str Then
                    Me.strVal(iVal) = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets Units from String if Value contains " <unit>" at the end. 
    ''' returns value as String only adapting numVal through Units, not through ValFormat.
    ''' </summary>
    ''' <remarks>
    ''' only values are affected by Units and ValFormat, not any description with this Value
    ''' if Value is not string but vector, a vector is required
    ''' this Property makes no sense for objValue of type date
    ''' </remarks>
    <Category("Value")> Public Property strDisplayValue As String
        Get
            Select Case nMultiValClass
                Case MULTI_VAL_CLASS.unknown
                    Return ""
                Case MULTI_VAL_CLASS.single
                    Return strDisplayValue(0)
                Case MULTI_VAL_CLASS.interval
                    ' Both ends are handed over as number and display text so SmapInterval can
                    ' render the pair.
                    Dim intvl As New SmapInterval(numVal(0), strDisplayValue(0), numVal(1), strDisplayValue(1))
                    Return intvl.ToString
                Case MULTI_VAL_CLASS.vector
                    Dim strDV As String
                    ' An empty vector prints as "()".
                    If nValSum = 0 Then Return "()"
                    strDV = "( "
                    ' Each element is followed by "; ", and the last two characters are cut before
                    ' the closing bracket: values 1 and 2 give "( 1; 2; ", then "( 1; 2", then "(
                    ' 1; 2 )".
                    For i As Integer = 0 To nValSum - 1
                        strDV &= strDisplayValue(i) & "; "
                    Next
                    Return strDV.Substring(0, strDV.Length - 2) & " )"
                Case Else
                    Throw New NotSupportedException("mval=" & m_nMultiValClass.ToString)
            End Select
        End Get
        Set(ByVal value As String)
            Select Case nMultiValClass
                Case MULTI_VAL_CLASS.unknown
                    ' Plain numeric text is taken as a single value at once; anything else goes
                    ' through DetectMultival.
                    If UnitMan.IsNumStr(value) Then
                        nMultiValClass = MULTI_VAL_CLASS.single
                        strDisplayValue(0) = value
                    Else
                        DetectMultival(value)
                    End If
                Case MULTI_VAL_CLASS.single
                    strDisplayValue(0) = value
                Case MULTI_VAL_CLASS.interval
                    Try
                        ' The interval text is split into lower and upper texts, each then parsed
                        ' in the current unit into indices 0 and 1.
                        Dim intvl As New SmapInterval(value)
                        strDisplayValue(0) = intvl.strLower.Trim
                        strDisplayValue(1) = intvl.strUpper.Trim
                    Catch ex As Exception
                        ' During detection a parse failure is passed on so that DetectMultival can
                        ' try the next class.
                        If bDetectingMultiVal Then
                            Throw ex
                        End If
                        ' Outside detection, text that is not an interval becomes a zero-width
                        ' interval: index 0 is parsed, and its text, number and format are copied
                        ' to index 1.
                        strDisplayValue(0) = value
                        strVal(1) = strVal(0)
                        numVal(1) = numVal(0)
                        nValFormat(1) = nValFormat(0)
                    End Try
                Case MULTI_VAL_CLASS.vector
                    Dim strV As String
                    ' Bracket characters are trimmed from both ends; if nothing changed, the text
                    ' had no brackets and is rejected.
                    strV = value.Trim(Base.Interval.strBrackets)
                    If strV = value Then
                        Throw New ArgumentException("vector needs brackets")
                    End If
                    Dim astr() As String = strV.Split(Base.Interval.strDelims)
                    ' The piece count from the split sets nValSum, which resizes the arrays before
                    ' the pieces are parsed into indices 0 upward.
                    nValSum = astr.Length
                    For i As Integer = 0 To nValSum - 1
                        strDisplayValue(i) = astr(i).Trim
                    Next
                Case Else
                    Throw New NotSupportedException("mval=" & m_nMultiValClass.ToString)
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Tries interval, then vector, then single, in that order. A failed attempt may already have
    ''' changed UnitClass, Unit or the format through mismatch handling, so the saved values are
    ''' restored before the next attempt. The single attempt is not guarded, so its exception
    ''' reaches the caller. The Finally clears the detection flag on every path.
    ''' </summary>
    Private Sub DetectMultival(ByVal Value As String)
        Dim uc As UNIT_CLASS = UnitClass
        Dim u As UNIT = Unit
        Dim nvf As VAL_FORMAT = nValFormat
        bDetectingMultiVal = True
        Try
            Try
                ' The class is set before the text so that the setter takes the interval branch,
                ' and setting interval also allocates the two slots it writes to.
                nMultiValClass = MULTI_VAL_CLASS.interval
                strDisplayValue = Value
            Catch ex As Exception
                UnitClass = uc
                Unit = u
                nValFormat = nvf
                Try
                    nMultiValClass = MULTI_VAL_CLASS.vector
                    strDisplayValue = Value
                Catch ex2 As Exception
                    UnitClass = uc
                    Unit = u
                    nValFormat = nvf
                    nMultiValClass = MULTI_VAL_CLASS.single
                    strDisplayValue = Value
                End Try
            End Try
        Finally
            bDetectingMultiVal = False
        End Try
    End Sub

    ''' <summary>
    ''' gives numVal adapted to units but not to val_format
    ''' ( it's the numVal needed to generate any strDisplayValue )
    ''' </summary>
    <Category("Value")> ReadOnly Property nDisplayValue As Double
        Get
            ' Converts the stored number into the current unit, giving the number from which
            ' display strings are made.
            Return UnitMan.ValueToUnit(numVal, m_nUnitClass, m_nUnit, True)
        End Get
    End Property

    ''' <summary>
    ''' Sets Units from String if Value contains " <unit>" at the end. 
    ''' Returns Value as String including Unit, wherever some is used or not.
    ''' </summary>
    ''' <remarks>
    ''' if Value is not string but vector, a vector is required
    ''' this Property makes no sense for objValue of type date
    ''' usable only if nMultiValClass <> unknown
    ''' </remarks>
    Public Property strDisplayValueWithUnit(Optional ByVal setDefaultUnitClass As UNIT_CLASS = UNIT_CLASS.unknown, Optional ByVal setDefaultUnit As UNIT = UNIT.none) As String
        Get
            ' The unit is appended only for non-text formats and only when there is unit text,
            ' separated by one space.
            If strUnit.Length > 0 And nValFormat <> VAL_FORMAT.str Then
                Return strDisplayValue & " " & strUnit
            Else
                Return strDisplayValue
            End If
        End Get
        Set(ByVal Value As String)
            ' The last space splits value from unit, so spaces inside the value part are kept:
            ' "1.5 2.5 mm" gives value "1.5 2.5" and unit "mm".
            Dim pos As Integer = Value.LastIndexOf(" "c)
            ' Without a space, the caller-supplied defaults replace the current unit. With the
            ' default arguments the class becomes unknown, so the value is parsed without units.
            If pos < 0 Then
                UnitClass = setDefaultUnitClass
                Unit = setDefaultUnit
                strDisplayValue = Value
            Else
                Dim strVal As String = Value.Substring(0, pos)
                Dim strUnit As String = Value.Substring(pos + 1)
                ' The unit is set first so the value part is parsed against it; an unknown unit
                ' word turns into a custom unit rather than failing.
                Me.strUnit = strUnit
                Me.strDisplayValue = strVal
            End If
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return strDisplayValue
    End Function

    ''' <summary>
    ''' This is the principal value. It's adapted to unit and val_format changes.
    ''' numVal is interpreted as a date if nType is -date
    ''' </summary>
    <Category("Value")> Public Overridable Property numVal As Double
        Get
            Return m_numVal
        End Get
        Set(ByVal value As Double)
            m_numVal = value
        End Set
    End Property
    ''' <remarks>
    ''' See note above on numVal
    ''' </remarks>
    <Category("Value")> Public Overridable Property strVal As String
        Get
            Return m_strVal
        End Get
        Set(ByVal value As String)
            m_strVal = value
        End Set
    End Property
    <Category("Value")> Public Overridable Property nValFormat As VAL_FORMAT
        Get
            Return m_nValFormat
        End Get
        Set(ByVal value As VAL_FORMAT)
            m_nValFormat = value
        End Set
    End Property

    ''' <summary>
    ''' MULTI_VAL_CLASSes single and interval have the same significance. The former is just a shorthand.
    ''' </summary>
    ''' <remarks>This prop and below only involve aliases</remarks>
    <Category("Value")> Public Overridable Property nMultiValClass As MULTI_VAL_CLASS
        Get
            ' Text-typed properties always report single, whatever was stored. Every branch keyed
            ' on this getter, including detection, therefore treats text as one value.
            If nType = VAR_TYPE.CHAR Then
                Return MULTI_VAL_CLASS.single
            End If
            Return m_nMultiValClass
        End Get
        Set(ByVal value As MULTI_VAL_CLASS)
            ' Single releases all three arrays, and interval resizes them to two slots while
            ' keeping their content. Vector leaves sizing to nValSum, and unknown keeps whatever
            ' is allocated.
            Select Case value
                Case MULTI_VAL_CLASS.single
                    m_multiNumVal = Nothing
                    m_multiStrVal = Nothing
                    m_multiValFormat = Nothing
                Case MULTI_VAL_CLASS.interval
                    ReDim Preserve m_multiNumVal(1), _
                        m_multiStrVal(1), m_multiValFormat(1)
                Case MULTI_VAL_CLASS.vector
                    'redim left to nValSum
                Case MULTI_VAL_CLASS.unknown
                Case Else
                    Throw New NotSupportedException("mval=" & m_nMultiValClass.ToString)
            End Select
            m_nMultiValClass = value
        End Set
    End Property

    ''' <summary>
    ''' Index 0 maps to the scalar field. Other indices use the arrays only when allocated; without
    ''' them the getter returns 0 and the setter drops the write. An index past the array end throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Overridable Property numVal(ByVal iVal As Integer) As Double
        Get
            If iVal = 0 Then Return m_numVal
            If m_multiNumVal IsNot Nothing Then Return m_multiNumVal(iVal)
        End Get
        Set(ByVal Value As Double)
            If iVal = 0 Then
                m_numVal = Value
            Else
                If m_multiNumVal IsNot Nothing Then m_multiNumVal(iVal) = Value
            End If
        End Set
    End Property
    Public Overridable Property strVal(ByVal iVal As Integer) As String
        Get
            If iVal = 0 Then Return m_strVal
            ' The presence of m_multiNumVal gates all three arrays, since they are allocated and
            ' released together.
            If m_multiNumVal IsNot Nothing Then Return m_multiStrVal(iVal)
        End Get
        Set(ByVal Value As String)
            If iVal = 0 Then
                m_strVal = Value
            Else
                If m_multiNumVal IsNot Nothing Then m_multiStrVal(iVal) = Value
            End If
        End Set
    End Property
    Public Overridable Property nValFormat(ByVal iVal As Integer) As VAL_FORMAT
        Get
            If iVal = 0 Then Return m_nValFormat
            If m_multiNumVal IsNot Nothing Then Return m_multiValFormat(iVal)
        End Get
        Set(ByVal Value As VAL_FORMAT)
            If iVal = 0 Then
                m_nValFormat = Value
            Else
                If m_multiNumVal IsNot Nothing Then m_multiValFormat(iVal) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' should be used to determine the actual number of numVal(n), strVal(n), nValFormat(n) which is not implicit if nMultiValClass= vector
    ''' </summary>
    <Category("Value")>
    Overridable Property nValSum As Integer
        Get
            ' The vector count equals the array length because the arrays have as many slots as
            ' values, with slot 0 unused; unknown throws.
            Select Case nMultiValClass
                Case MULTI_VAL_CLASS.single
                    Return 1
                Case MULTI_VAL_CLASS.interval
                    Return 2
                Case MULTI_VAL_CLASS.vector
                    Return m_multiNumVal.Length
                Case Else
                    Throw New NotSupportedException("mval=" & m_nMultiValClass.ToString)
            End Select
        End Get
        Set(ByVal value As Integer)
            ' Values below 1 are rejected. Only vector resizes, preserving content, since single
            ' and interval have fixed counts.
            If value < 1 Then Throw New ArgumentException("val<1")
            Select Case nMultiValClass
                Case MULTI_VAL_CLASS.single
                    'nothing
                Case MULTI_VAL_CLASS.interval
                    'nothing
                Case MULTI_VAL_CLASS.vector
                    ReDim Preserve m_multiNumVal(value - 1), m_multiStrVal(value - 1), m_multiValFormat(value - 1)
                Case Else
                    Throw New NotSupportedException("mval=" & m_nMultiValClass.ToString)
            End Select
        End Set
    End Property

    <Category("Value")>
    Overridable Property GetInterval As Base.Interval
        Get
            ' Returns the raw stored numbers without unit conversion; any shape other than
            ' interval is refused.
            If nMultiValClass <> Base.MULTI_VAL_CLASS.interval Then Throw New InvalidOperationException
            Return New Base.Interval(Me.m_numVal, Me.m_multiNumVal(1))
        End Get
        Set(ByVal value As Base.Interval)
            ' Switching to interval first ensures slot 1 exists before the upper bound is written;
            ' unit, format and text are left as they were.
            nMultiValClass = Base.MULTI_VAL_CLASS.interval
            Me.m_numVal = value.LBound
            Me.m_multiNumVal(1) = value.UBound
        End Set
    End Property

    <Category("Value")>
    Overridable Property GetSmapInterval As Base.SmapInterval
        Get
            ' Unlike GetInterval, this getter does not check that the shape is interval.
            Return New Base.SmapInterval(numVal(0), strDisplayValue(0), numVal(1), strDisplayValue(1))
        End Get
        Set(ByVal value As Base.SmapInterval)
            ' Writes bounds and their texts straight into the fields, bypassing parsing and unit
            ' handling; formats are untouched.
            nMultiValClass = Base.MULTI_VAL_CLASS.interval
            Me.m_numVal = value.LBound
            Me.m_multiNumVal(1) = value.UBound
            Me.m_strVal = value.strLower
            Me.m_multiStrVal(1) = value.strUpper
        End Set
    End Property

#End Region

    ''' <summary>
    ''' STR, DBL, BOOL and DAT are typed views of the principal value, chosen by objValue according
    ''' to nType.
    ''' </summary>
    Protected Property STR As String
        Get
            Return strVal
        End Get
        Set(ByVal Value As String)
            strVal = Value
        End Set
    End Property

    Protected Property DBL As Double
        Get
            Return numVal
        End Get
        Set(ByVal Value As Double)
            numVal = Value
        End Set
    End Property

    Protected Property BOOL As Boolean
        Get
            ' Any non-zero number reads as True; True is stored as 1.0 and False as 0.0.
            If numVal = 0.0 Then Return False
            Return True
        End Get
        Set(ByVal Value As Boolean)
            If Not Value Then
                numVal = 0.0
            Else
                numVal = 1.0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Dates are kept in numVal as OLE Automation date numbers, converted both ways with FromOADate
    ''' and ToOADate.
    ''' </summary>
    Protected Property DAT As Date
        Get
            Return Date.FromOADate(numVal)
        End Get
        Set(ByVal Value As Date)
            numVal = Value.ToOADate
        End Set
    End Property

    <Category("Value")>
    Overridable Property objValue As Object
        Get
            ' The view follows nType, so the result type follows the unit class; an unmatched type
            ' reads as Nothing.
            Select Case nType
                Case VAR_TYPE.Float
                    Return DBL
                Case VAR_TYPE.CHAR
                    Return STR
                Case VAR_TYPE.bool
                    Return BOOL
                Case VAR_TYPE.Dat
                    Return DAT
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As Object)
            ' Conversion uses the VB C* functions, and a failed cast is rethrown with the value
            ' and type in the message. An unmatched type clears both stored forms instead of
            ' storing anything.
            Try
                Select Case nType
                    Case VAR_TYPE.Float
                        DBL = CDbl(Value)
                    Case VAR_TYPE.CHAR
                        STR = CStr(Value)
                    Case VAR_TYPE.bool
                        BOOL = CBool(Value)
                    Case VAR_TYPE.Dat
                        DAT = CDate(Value)
                    Case Else
                        strVal = ""
                        numVal = 0
                End Select
            Catch ex As InvalidCastException
                Throw New InvalidCastException("val='" & Value.ToString & "' type=" & nType.ToString)
            End Try
        End Set
    End Property

    Protected Property STR(ByVal iVal As Integer) As String
        Get
            Return strVal(iVal)
        End Get
        Set(ByVal Value As String)
            strVal(iVal) = Value
        End Set
    End Property

    Protected Property DBL(ByVal iVal As Integer) As Double
        Get
            Return numVal(iVal)
        End Get
        Set(ByVal Value As Double)
            numVal(iVal) = Value
        End Set
    End Property

    Protected Property BOOL(ByVal iVal As Integer) As Boolean
        Get
            Return numVal(iVal) <> 0.0
        End Get
        Set(ByVal Value As Boolean)
            ' IIf returns Object, so the byte 1 or 0 is converted to Double on assignment.
            numVal(iVal) = IIf(Value, CByte(1), CByte(0))
        End Set
    End Property

    Protected Property DAT(ByVal iVal As Integer) As Date
        Get
            Return Date.FromOADate(numVal(iVal))
        End Get
        Set(ByVal Value As Date)
            numVal(iVal) = Value.ToOADate
        End Set
    End Property

    ''' <summary>
    ''' Indexed form for interval and vector elements. Unlike the scalar form, it neither rewraps
    ''' cast errors nor accepts an unmatched type, which throws.
    ''' </summary>
    Overridable Property objValue(ByVal iVal As Integer) As Object
        Get
            Select Case nType
                Case VAR_TYPE.Float
                    Return DBL(iVal)
                Case VAR_TYPE.CHAR
                    Return STR(iVal)
                Case VAR_TYPE.bool
                    Return BOOL(iVal)
                Case VAR_TYPE.Dat
                    Return DAT(iVal)
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As Object)
            Select Case nType
                Case VAR_TYPE.Float
                    DBL(iVal) = CDbl(Value)
                Case VAR_TYPE.CHAR
                    STR(iVal) = CStr(Value)
                Case VAR_TYPE.bool
                    BOOL(iVal) = CBool(Value)
                Case VAR_TYPE.Dat
                    DAT(iVal) = CDate(Value)
                Case Else
                    Throw New NullReferenceException
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Resets only the index-0 value and format; the multi-value class, arrays, unit and identity
    ''' are kept.
    ''' </summary>
    Public Sub Clear()
        numVal = 0.0
        strVal = ""
        nValFormat = 1
    End Sub

#Region " ----------------------------------- I_Property "
#Region " ------------------------------------------------ Definition"

    <Category("Definition")> Public Overridable Property strVariable As String
        Get
            Return m_strVariable
        End Get
        Set(ByVal Value As String)
            ' Purely numeric text is refused as a variable name.
            If IsNumeric(Value) Then Throw New InvalidVariableException("val='" & Value & "'")
            m_strVariable = Value
        End Set
    End Property

    <Category("Definition")> Public ReadOnly Property bIsConst As Boolean
        Get
            ' A property counts as constant exactly when no variable name is set.
            If Len(strVariable) < 1 Then Return True Else Return False
        End Get
    End Property

#End Region

    <Category("Value")> Public Overridable Property bIsDefault As Boolean
        Get
            Return m_bIsDefault
        End Get
        Set(ByVal value As Boolean)
            m_bIsDefault = value
        End Set
    End Property

#End Region

#Region " --------------------------------------- retro "
    ''' <summary>
    ''' DBLoaded and Loaded return fixed answers for the I_Property contract.
    ''' </summary>
    Public Function DBLoaded() As Boolean Implements I_Property.DBLoaded
        Return False
    End Function

    ''' <summary>
    ''' Every getKey overload returns GUIDProp, whatever its arguments.
    ''' </summary>
    Public Function getKey() As String
        Return GUIDProp
    End Function
    Public Function getKey(ByVal Name As String, ByVal SmapType As PROP_CLASS) As String
        Return GUIDProp
    End Function

    ''' <summary>
    ''' New instances come from the parameterless constructor, so they share the existing UnitMan.
    ''' </summary>
    Public Function getNewProp() As I_Property
        Return New PropItem
    End Function
    Private Function I_getNew() As I_Property Implements I_Property.getNew
        Return getNewProp()
    End Function

    Public Function Loaded() As Boolean Implements I_Property.Loaded
        Return True
    End Function

    ''' <summary>
    ''' Always reports constSingleSmapProp. The setter only validates and stores nothing, so
    ''' nPropClass is the member that reflects the real shape.
    ''' </summary>
    <Category("Definition")> Public Overridable Property SmapType As PROP_CLASS Implements I_Property.SmapType
        Get
            Return PROP_CLASS.constSingleSmapProp
        End Get
        Set(ByVal Value As PROP_CLASS)
            Select Case Value
                Case PROP_CLASS.constSingleSmapProp
                Case PROP_CLASS.constIntervalSmapProp
                Case PROP_CLASS.singleSmapProp
                Case Else
                    Throw New NotSupportedException
            End Select
        End Set
    End Property

    Public Function getKey(ByVal id_prop As Integer, ByVal id_cat As Integer) As String
        Return Me.GUIDProp
    End Function

    Public Function getNew() As I_SMAPProperty Implements I_SMAPProperty.getNew
        Return New PropItem
    End Function

    ''' <summary>
    ''' Category ids are refused in both directions.
    ''' </summary>
    Overridable Property id_cat As Integer Implements I_SMAPProperty.id_cat
        Get
            Throw New NotSupportedException
        End Get
        Set(ByVal Value As Integer)
            Throw New NotSupportedException
        End Set
    End Property

    Overridable Property Variable As String Implements I_SMAPProperty.Variable
        Get
            Return strVariable
        End Get
        Set(ByVal Value As String)
            strVariable = Value
        End Set
    End Property
#End Region

    Public Function HasLang(ByVal id_lang As Language) As Boolean
        Return id_lang = Lang
    End Function

    ''' <summary>
    ''' A PropItem carries one language and one name, so adding names is refused.
    ''' </summary>
    Public Sub AddLangName(ByVal Name As String, ByVal id_lang As Language)
        Throw New NotSupportedException
    End Sub

    ''' <summary>
    ''' Copies identity, definition, unit and all values. Arrays are copied with Array.Clone, so the
    ''' copy can be resized or written without touching the original; their elements are numbers,
    ''' enum values or strings. The detection flag is not copied, since it is set only during
    ''' DetectMultival.
    ''' </summary>
    Public Function Clone() As PropItem
        Dim p As New PropItem(Me.m_iProp, Me.m_iPart, Me.m_nLangID)
        p.m_bIsDefault = Me.m_bIsDefault
        p.m_guidProp = Me.m_guidProp
        p.m_multiNumVal = If(Me.m_multiNumVal Is Nothing, Nothing, CType(Me.m_multiNumVal.Clone(), Double()))
        p.m_multiStrVal = If(Me.m_multiStrVal Is Nothing, Nothing, CType(Me.m_multiStrVal.Clone(), String()))
        p.m_multiValFormat = If(Me.m_multiValFormat Is Nothing, Nothing, CType(Me.m_multiValFormat.Clone(), VAL_FORMAT()))
        p.m_nMultiValClass = Me.m_nMultiValClass
        p.m_numVal = Me.m_numVal
        p.m_nUnit = Me.m_nUnit
        p.m_nUnitClass = Me.m_nUnitClass
        p.m_nValFormat = Me.m_nValFormat
        p.m_strCustomUnit = Me.CustomUnit
        p.m_strName = Me.m_strName
        p.m_strVal = Me.m_strVal
        p.m_strVariable = Me.m_strVariable

        p.m_nFlags = Me.m_nFlags
        p.m_strLabel = Me.m_strLabel
        Return p
    End Function

    ''' <summary>
    ''' Does check. Files warning/error in lm.
    ''' Returns False if error(s) was found
    ''' </summary>
    Public Function Check(lm As LogMan) As Boolean Implements I_Check.Check
        ' Every check runs even after a failure, so one call logs all problems; the result is
        ' False if any was found.
        Dim bOk As Boolean = True

        ' A custom unit needs non-empty, non-numeric text: CustomUnit "12" is logged as invalid,
        ' while "widgets" passes.
        If UnitClass = Base.UNIT_CLASS.custom And
                Not (Len(CustomUnit) >= 1 AndAlso
                Not IsNumeric(CustomUnit)) Then
            lm.Log(New InvalidCustomUnitException(CustomUnit), CType(15, LogMan.LOG_MODE))
            bOk = False
        End If

        If Len(Name) < 1 Then
            lm.Log(New EmptyCharNameException(ID, Lang), CType(15, LogMan.LOG_MODE))
            bOk = False
        End If

        ' Constants with unit class none must have stored text. Properties bound to a variable
        ' instead need a non-numeric variable name, tested on the field because it can be written
        ' without the setter's check.
        If bIsConst Then
            If UnitClass = Base.UNIT_CLASS.none And
                    Len(m_strVal) < 1 Then
                lm.Log(New EmptyCharValueException(Name, ID), CType(15, LogMan.LOG_MODE))
                bOk = False
            End If
        Else
            If IsNumeric(m_strVariable) Then
                lm.Log(New InvalidVariableException(strVariable), CType(15, LogMan.LOG_MODE))
                bOk = False
            End If
        End If

        Return bOk
    End Function

End Class
