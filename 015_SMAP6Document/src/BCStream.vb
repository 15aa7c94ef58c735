' Keeps the attribute values of bolts, screws, washers and nuts in a typed data set. Its Var table
' holds one row per variant and attribute. The numeric attribute codes are mapped to classes, unit
' classes, value types and localized names. Codes encode their class by range: the hundreds pick
' washer or nut, and below 100 the tens pick bolt, screw or both. GetItem and SetItem move single
' values between rows and BCItem objects, converting angles to and from degrees. Read fills in
' every attribute of the detected class for each variant, and Separate copies one variant out as
' variant 0.
Imports AlleVia.Common
Imports SMAP6.Base
Imports SMAP6.Base.Cad
Imports SMAP6.Base.Utils


Public Class BCStream
    Inherits SMAP6.Document.StreamBase

    ''' <summary>
    ''' Typed data set behind the ds property; every instance member reads and writes its Var table.
    ''' </summary>
    Public bcs As BCDataSet = New BCDataSet()
    Public Const _strStreamName As String = "BCSTREAM"

    ''' <summary>
    ''' BOLT and SCREW are single bits and BOLT_SCREW is their union, so ClassAttrs can test an
    ''' attribute's class against a part class with a bitwise And; WASHER and NUT sit on separate
    ''' higher bits.
    ''' </summary>
    Public Enum BC_CLASS
        EMPTY = 0
        BOLT = 1
        SCREW = 2
        BOLT_SCREW = 3
        WASHER = 1 << 7
        NUT = 1 << 8
    End Enum

    ''' <summary>
    ''' AttrClass relies on these ranges: 10-19 belong to both bolts and screws, 20-29 to screws,
    ''' 30-39 to bolts, 100-199 to washers and 200-299 to nuts. A new attribute must fall in the
    ''' right range to be picked up by ClassAttrs and Read.
    ''' </summary>
    Public Enum BC_ATTR
        EMPTY = 0

        BS_SD = 10
        BS_L = 11
        BS_CA = 12
        BS_TX = 13
        BS_TC = 14
        BS_HH = 15

        S_HD = 20

        B_HWF = 31
        B_HWC = 32

        W_ID = 100
        W_T = 101
        W_OD = 102
        W_CA = 103

        N_T = 201
        N_TC = 202
        N_WF = 203
        N_FD = 204
    End Enum

    Public Const BCC As String = "bcc"

    ''' <summary>
    ''' Lists only the four single classes; ClassFromString builds its name table from this array,
    ''' so BOLT_SCREW and EMPTY have no entry there.
    ''' </summary>
    Public Shared AllClasses() As BC_CLASS = New BC_CLASS() _
                                             {BC_CLASS.BOLT, BC_CLASS.SCREW, _
                                             BC_CLASS.WASHER, BC_CLASS.NUT}

    Public Overrides Property ds() As System.Data.DataSet
        Get
            Return bcs
        End Get
        Set(ByVal value As System.Data.DataSet)
            bcs = value
        End Set
    End Property

    Public Overrides ReadOnly Property strStreamName() As String
        Get
            Return _strStreamName

        End Get

    End Property

    Public Overrides ReadOnly Property CurrentVersion() As System.Version
        Get
            Return New Version(9, 0)
        End Get
    End Property

    ''' <summary>
    ''' Looks up a localized label under "bca" plus the enum name, passing "bca#" plus the name as
    ''' the fallback, and drops the first three characters of the result; the fallback for BS_SD
    ''' would give "#BS_SD". If anything throws, the bare enum name is returned.
    ''' </summary>
    Public Shared Function AttrToString(ByVal bca As BC_ATTR) As String

        Try
            Return Singleton(Of LRS).Instance("bca" + bca.ToString, _
                                              "bca#" + bca.ToString).Substring(3)

        Catch ex As Exception
            Return bca.ToString
        End Try

    End Function

    ''' <summary>
    ''' Derives the class from the code's digits: BS_L (11) gives 11 \ 100 = 0 and 11 \ 10 = 1, so
    ''' BOLT_SCREW; W_OD (102) gives 1, so WASHER. Codes of 300 or more, or below 100 with a tens
    ''' digit above 3, match no case, and the function returns the default 0, which is EMPTY.
    ''' </summary>
    Public Shared Function AttrClass(ByVal bca As BC_ATTR) As BC_CLASS

        Select Case CType((bca \ 100), Integer)
            Case 0
                Select Case CType((bca \ 10), Integer)
                    Case 0 : Return BC_CLASS.EMPTY
                    Case 1 : Return BC_CLASS.BOLT_SCREW
                    Case 2 : Return BC_CLASS.SCREW
                    Case 3 : Return BC_CLASS.BOLT
                End Select
            Case 1
                Return BC_CLASS.WASHER
            Case 2
                Return BC_CLASS.NUT
        End Select

    End Function

    ''' <summary>
    ''' Uses the same lookup scheme as AttrToString with the "bcc" prefix. The three-character strip
    ''' equals BCC.Length in ClassFromString, so the strings returned here are the keys
    ''' ClassFromString accepts.
    ''' </summary>
    Public Shared Function ClassToString(ByVal bcl As BC_CLASS) As String
        Try
            Return Singleton(Of LRS).Instance(BCC + bcl.ToString, "bcc#" + bcl.ToString).Substring(3)

        Catch ex As Exception
            Return bcl.ToString
        End Try
    End Function

    ''' <summary>
    ''' Maps localized class names to classes. ClassFromString builds it once, on first use, and all
    ''' instances share it. It is not rebuilt afterwards.
    ''' </summary>
    Private Shared htClassNames As Hashtable

    Public Shared Function ClassFromString(ByVal bcl As String) As BC_CLASS

        Try
            If htClassNames Is Nothing Then
                htClassNames = New Hashtable()

                For i As Integer = 0 To AllClasses.Length - 1
                    htClassNames.Add(Singleton(Of LRS).Instance(BCC + AllClasses(i).ToString, _
                                                                "bcc#" + AllClasses(i).ToString).Substring(BCC.Length), _
                                     AllClasses(i))
                Next
            End If

            ' A name missing from the table yields Nothing, which CType turns into 0 (EMPTY)
            ' rather than an exception. Only an exception raised while building the table ends in
            ' UnknownBCClassException.
            Return CType(htClassNames(bcl), BC_CLASS)

        Catch ex As Exception
            Throw New UnknownBCClassException(bcl)
        End Try
    End Function

    ''' <summary>
    ''' Collects every attribute whose class shares a bit with bcl. For BOLT (1): the BS_* codes
    ''' have class 3, and 3 And 1 = 1; B_HWF has class 1; S_HD has class 2, and 2 And 1 = 0. So
    ''' bolts get the BS_* and B_HW* attributes but not S_HD. EMPTY has class 0 and is never
    ''' included. The array grows by one slot per match and follows enum value order.
    ''' </summary>
    Public Shared Function ClassAttrs(ByVal bcl As BC_CLASS) As BC_ATTR()
        Dim aAll As BC_ATTR() = CType([Enum].GetValues(GetType(BC_ATTR)), BC_ATTR())
        Dim aRet(-1) As BC_ATTR
        For Each bcAttr As BC_ATTR In aAll
            If (AttrClass(bcAttr) And bcl) <> 0 Then
                ReDim Preserve aRet(aRet.Length)
                aRet(aRet.Length - 1) = bcAttr
            End If
        Next

        Return aRet
    End Function

    ''' <summary>
    ''' Depends on bcClass, so it changes with which marker attributes currently have rows in the
    ''' Var table.
    ''' </summary>
    Public ReadOnly Property AllAttrs() As BC_ATTR()
        Get
            Return ClassAttrs(bcClass)
        End Get
    End Property

    ''' <summary>
    ''' Matches enum names case-insensitively, so "bs_sd" gives BS_SD; it relies on GetNames and
    ''' GetValues returning entries in the same order. Input with no match throws a plain Exception.
    ''' </summary>
    Public Shared Function AttrFromSymbol(ByVal str As String) As BC_ATTR

        Dim aNames() As String = [Enum].GetNames(GetType(BC_ATTR))
        Dim aValues() As BC_ATTR = [Enum].GetValues(GetType(BC_ATTR))

        For i As Integer = 0 To aNames.Length - 1
            If aNames(i).ToUpper = str.ToUpper Then Return aValues(i)
        Next

        Throw New Exception("Unknown attr='" + str + "'")
    End Function

    ''' <summary>
    ''' Only BS_TC and N_TC are lengths, and only BS_CA and W_CA are angles; every other code,
    ''' including EMPTY, is a plain decimal.
    ''' </summary>
    Public Shared Function AttrUnitClass(ByVal bca As BC_ATTR) As UNIT_CLASS

        Select Case bca

            Case BC_ATTR.BS_TC, BC_ATTR.N_TC
                Return UNIT_CLASS.LENGTH
            Case BC_ATTR.BS_CA, BC_ATTR.W_CA
                Return UNIT_CLASS.ANGLE
            Case Else
                Return UNIT_CLASS.DEC
        End Select

    End Function

    ''' <summary>
    ''' LENGTH reaches the Case Else branch, so length attributes default to I2.
    ''' </summary>
    Public Shared Function AttrDefUnit(ByVal bca As BC_ATTR) As UNIT

        Select Case AttrUnitClass(bca)
            Case UNIT_CLASS.DEC
                Return UNIT.DEC0
            Case UNIT_CLASS.ANGLE
                Return UnitMan.DefaultDegUnit
            Case Else
                Return UNIT.I2
        End Select

    End Function

    Public Shared Function CheckAttrUnitClass(ByVal bca As BC_ATTR, ByVal uc As UNIT_CLASS) As Boolean
        Dim cls As UNIT_CLASS = AttrUnitClass(bca)
        If cls = -1 Then Return True

        Return cls = uc

    End Function

    ''' <summary>
    ''' EMPTY maps to -1 cast to VAR_TYPE; BS_TC and N_TC are REAL, and every other code is INT.
    ''' </summary>
    Public Shared Function AttrType(ByVal bca As BC_ATTR) As VAR_TYPE

        Select Case bca
            Case BC_ATTR.EMPTY : Return CType(-1, VAR_TYPE)
            Case BC_ATTR.BS_TC, BC_ATTR.N_TC : Return VAR_TYPE.REAL
            Case Else : Return VAR_TYPE.INT
        End Select

    End Function

    ''' <summary>
    ''' Infers the part class from which marker attributes have rows in any variant. W_T means
    ''' washer, otherwise N_T means nut, otherwise B_HWF means bolt. Anything else, including an
    ''' empty table, counts as a screw. The check order settles ties, so a table with both W_T and
    ''' N_T rows reports WASHER.
    ''' </summary>
    Public ReadOnly Property bcClass() As BC_CLASS
        Get
            Dim dv As New DataView(bcs.Var)
            With dv
                .RowFilter = "idAttr=" & BC_ATTR.W_T
                If .Count > 0 Then Return BC_CLASS.WASHER

                .RowFilter = "idAttr=" & BC_ATTR.N_T
                If .Count > 0 Then Return BC_CLASS.NUT

                .RowFilter = "idAttr=" & BC_ATTR.B_HWF
                If .Count > 0 Then Return BC_CLASS.BOLT

            End With
            Return BC_CLASS.SCREW
        End Get
    End Property

    Public ReadOnly Property bcClassName() As String
        Get
            Return ClassToString(bcClass)
        End Get
    End Property


    ''' <summary>
    ''' Returns a new stream holding only the rows of variant iVar, renumbered to variant 0 so the
    ''' copy's GetItem default finds them; AcceptChanges marks the imported rows unchanged. The
    ''' filter is set on bcs.Var.DefaultView and remains after the call, so later readers of that
    ''' view see only this variant.
    ''' </summary>
    Public Function Separate(ByVal iVar As Integer) As BCStream
        Dim b As New BCStream
        bcs.Var.DefaultView.RowFilter = "idVariant = " & iVar
        For Each drv As DataRowView In bcs.Var.DefaultView
            b.bcs.Var.ImportRow(drv.Row)
        Next drv
        For Each drVar As BCDataSet.VarRow In b.bcs.Var
            drVar.idVariant = 0
        Next drVar
        b.bcs.AcceptChanges()
        Return b
    End Function

    ''' <summary>
    ''' True when no row belongs to a variant above 0, including when the table is empty.
    ''' </summary>
    Public ReadOnly Property IsSingle() As Boolean
        Get
            If bcs.Var.Select("idVariant > 0 ").Count > 0 _
            Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Counts variants as the number of rows sharing the first row's attribute. With three variants
    ''' that each have a BS_L row, and BS_L first, the result is 3.
    ''' </summary>
    Public ReadOnly Property nPartCount() As Integer
        Get
            If bcs.Var.Rows.Count = 0 Then Return 0
            Dim dv As New DataView(bcs.Var)
            dv.RowFilter = "idAttr = " & bcs.Var.Rows(0)("idAttr")
            Return dv.Count
        End Get
    End Property

    ''' <summary>
    ''' Number of attribute rows in variant 0.
    ''' </summary>
    Public ReadOnly Property nAttrCount() As Integer
        Get
            Dim dv As New DataView(bcs.Var)
            dv.RowFilter = "idVariant = 0"
            Return dv.Count
        End Get
    End Property

    ''' <summary>
    ''' Appends the part and attribute counts, for example "; #3x12"; any exception falls back to
    ''' the base text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Try
            Return MyBase.ToString + "; #" + nPartCount.ToString + "x" + _
                nAttrCount.ToString
        Catch ex As Exception
            Return MyBase.ToString
        End Try
    End Function


    ''' <summary>
    ''' Version info for 5.5 streams, which load directly into a BCDataSet, the same type the
    ''' current stream uses.
    ''' </summary>
    Protected Class BCStreamVer55
        Inherits SMAP6.Document.StreamVersionInfo

        Protected m_ds As BCDataSet

        Public Sub New()
            m_ds = New BCDataSet()
        End Sub

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(5, 5)
            End Get
        End Property


        Public Overrides Property ds() As System.Data.DataSet
            Get
                Return m_ds
            End Get
            Set(ByVal value As System.Data.DataSet)
                m_ds = CType(value, BCDataSet)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Picks the version reader: 6.0 and later use BCStreamVer60, and anything older uses
    ''' BCStreamVer55.
    ''' </summary>
    Protected Overrides ReadOnly Property svi() As SMAP6.Document.StreamVersionInfo
        Get
            If StreamVersion.CompareTo(New Version(6, 0)) >= 0 Then
                Return New BCStreamVer60()
            Else
                Return New BCStreamVer55()
            End If
        End Get
    End Property

    Protected Class BCStreamVer60
        Inherits BCStreamVer55

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(6, 0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A property item for one attribute of one variant; the attribute is kept in the base field
    ''' m_iProp and the variant in m_iPart.
    ''' </summary>
    Public Class BCItem
        Inherits PropItem

        Public Property bcAttr() As BC_ATTR
            Get
                Return CType(m_iProp, BC_ATTR)
            End Get
            Set(ByVal Value As BC_ATTR)
                m_iProp = Value
            End Set
        End Property

        ''' <summary>
        ''' Creates an empty value carrying the attribute's default unit; GetItem returns one of
        ''' these when no row exists.
        ''' </summary>
        Public Sub New(ByVal bca As BC_ATTR, Optional ByVal var As Integer = 0)
            bcAttr = bca
            m_iPart = var
            Unit = AttrDefUnit(bca)
        End Sub

        ''' <summary>
        ''' GetItem uses this to rebuild an item from a stored row; it then replaces the default
        ''' unit set here with the stored one.
        ''' </summary>
        Friend Sub New(ByVal bca As BC_ATTR, ByVal numVal As Double, _
                        ByVal strVal As String, ByVal nValFormat As VAL_FORMAT, _
                        Optional ByVal var As Integer = 0)
            bcAttr = bca
            m_iPart = var
            m_strVal = strVal
            m_numVal = numVal
            m_nValFormat = nValFormat
            Unit = AttrDefUnit(bca)
        End Sub


        Public ReadOnly Property bcClass() As BC_CLASS
            Get
                Return AttrClass(bcAttr)
            End Get
        End Property

        ''' <summary>
        ''' The name always comes from the attribute code, and assignments are ignored.
        ''' </summary>
        Public Overrides Property Name() As String
            Get
                Return AttrToString(bcAttr)
            End Get
            Set(ByVal value As String)
            End Set
        End Property


        ''' <summary>
        ''' The attribute fixes the unit class; the setter only checks, throwing
        ''' UnitClassMismatchException when given a different class.
        ''' </summary>
        Public Overrides Property UnitClass() As UNIT_CLASS
            Get
                Return AttrUnitClass(bcAttr)
            End Get
            Set(ByVal Value As UNIT_CLASS)
                If Value <> UnitClass _
                Then
                    Throw New UnitClassMismatchException(strVal, Value, UnitClass)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A stored unit of zero or less is replaced by the attribute's default on read, so an
        ''' unset unit reads back as the default.
        ''' </summary>
        Public Overrides Property Unit() As UNIT
            Get
                If CType(MyBase.Unit, Integer) <= 0 _
                Then
                    MyBase.Unit = AttrDefUnit(bcAttr)
                End If
                Return MyBase.Unit
            End Get
            Set(ByVal value As UNIT)
                MyBase.Unit = value
            End Set
        End Property

        ''' <summary>
        ''' Always LIST, and assignments are ignored.
        ''' </summary>
        Public Overrides Property nMultiValClass() As MULTI_VAL_CLASS
            Get
                Return MULTI_VAL_CLASS.LIST
            End Get
            Set(ByVal Value As MULTI_VAL_CLASS)

            End Set
        End Property

        ''' <summary>
        ''' Builds the copy through the public constructor, then overwrites its value, unit, format
        ''' and text fields with this item's; the custom unit is read through the CustomUnit
        ''' property.
        ''' </summary>
        Public Function Clone() As BCItem
            Dim ret As New BCItem(bcAttr, m_iPart)
            ret.m_numVal = m_numVal
            ret.m_nUnit = m_nUnit
            ret.m_nValFormat = m_nValFormat
            ret.m_strCustomUnit = Me.CustomUnit
            ret.m_strVal = m_strVal

            Return ret
        End Function

    End Class

#Region "Common Add/Get/Set"

    ''' <summary>
    ''' Finds the row by variant and attribute. When there is none, it returns a blank item with the
    ''' default unit instead of Nothing, so callers can fill it and pass it to SetItem. Angles are
    ''' stored in degrees and converted back here; SetItem does the reverse, so the two conversions
    ''' must change together.
    ''' </summary>
    Public Function GetItem(ByVal bcAttr As BC_ATTR, _
                            Optional ByVal idVariant As Integer = 0) As BCItem
        Dim dr As BCDataSet.VarRow = bcs.Var.FindByidVariantidAttr( _
                                        idVariant, bcAttr)
        If dr Is Nothing Then
            Return New BCItem(bcAttr, idVariant)
        Else
            With dr
                Dim bci As New BCItem( _
                                CType(.idAttr, BC_ATTR), _
                                .numVal, .strVal, .nValFormat, .idVariant)
                If bci.UnitClass = UNIT_CLASS.ANGLE Then
                    bci.numVal = UnitMan.ValueFromUnit( _
                    bci.numVal, UNIT_CLASS.ANGLE, _
                    UNIT.DEG)
                End If

                ' Set after the angle conversion, replacing the default unit chosen by the
                ' constructor with the stored one.
                bci.Unit = CType(.nUnit, UNIT)
                Return bci
            End With
        End If

    End Function

    ''' <summary>
    ''' Writes an item into the row keyed by its iPart and bcAttr. A missing row is first created
    ''' with placeholder values that are overwritten immediately.
    ''' </summary>
    Public Sub SetItem(ByVal bci As BCItem)
        Dim dr As BCDataSet.VarRow = bcs.Var.FindByidVariantidAttr(bci.iPart, bci.bcAttr)
        If dr Is Nothing Then
            dr = bcs.Var.AddVarRow(bci.iPart, bci.bcAttr, "", 0, VAL_FORMAT.INT, UNIT.I2)
        End If

        With dr
            .strVal = bci.strVal
            If bci.UnitClass = UNIT_CLASS.ANGLE Then
                ' Angles are stored in degrees whatever unit the item carries.
                .numVal = UnitMan.ValueToUnit(bci.numVal, UNIT_CLASS.ANGLE, UNIT.DEG, False)
            Else
                .numVal = bci.numVal
            End If
            .nValFormat = bci.nValFormat
            .nUnit = bci.Unit
        End With
    End Sub

#End Region

    ''' <summary>
    ''' After loading, each attribute of the detected class gets a row in every variant from 0 to
    ''' nPartCount - 1. Missing rows are added as blanks, and a format of -1 becomes I2. AllAttrs is
    ''' evaluated once, and nPartCount once per attribute, when each loop starts. AcceptChanges
    ''' keeps the filled-in rows from counting as edits.
    ''' </summary>
    Public Overrides Sub Read(ByVal strFile As String)
        MyBase.Read(strFile)
        For Each aAttr As BC_ATTR In AllAttrs
            For iPart As Integer = 0 To nPartCount - 1
                Dim drV As BCDataSet.VarRow = bcs.Var.FindByidVariantidAttr(iPart, aAttr)
                If drV Is Nothing Then
                    bcs.Var.AddVarRow(iPart, aAttr, "", 0, VAL_FORMAT.INT, UNIT.I2)
                Else
                    If drV.nValFormat = -1 _
                    Then
                        drV.nValFormat = VAL_FORMAT.I2
                    End If
                End If
            Next iPart
        Next aAttr

        bcs.Var.AcceptChanges()

    End Sub
End Class

''' <summary>
''' Thrown by ClassFromString with the class name it was resolving.
''' </summary>
Public Class UnknownBCClassException
    Inherits MultiLangException

    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class
