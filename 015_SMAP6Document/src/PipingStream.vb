' A piping stream keeps its data in a PipingStreamSet with three tables: CS holds the connection
' points, Attr holds the attributes and their units, and Var holds the values, keyed by part
' number iVar, CS index and attribute name. GetItem and SetItem move values between these rows and
' PipingItem objects. Separate copies one part into a new stream, and the nCSCount setter adds or
' trims connection points. The shared default names, unit classes and units feed AddDefaultCS and
' DefaultPipingItem. Separate, IsSingle and the nCSCount setter each set the RowFilter of a
' table's shared DefaultView before they read it.
Imports SMAP6.Base
''' <summary>2007.11.1</summary>
Public Class PipingStream
    Inherits StreamBase
    Public Const CS_INPUT As String = "INPUT_POINT_"
    Public Const CS_OUTPUT As String = "OUTPUT_POINT_"
    Public Shared ReadOnly Property DefaultCSName(ByVal iCS As Integer) As String
        Get
            Dim strCS As String
            ' Even indexes are inputs and odd ones are outputs, and each pair shares a number. For
            ' example, iCS 0 gives INPUT_POINT_1, and iCS 3 gives OUTPUT_POINT_2 because 3 Mod 2
            ' is 1 and 3 \ 2 + 1 is 2.
            Select Case iCS Mod 2
                Case 0
                    strCS = CS_INPUT
                Case 1
                    strCS = CS_OUTPUT
            End Select
            Return strCS & (iCS \ 2 + 1).ToString
        End Get
    End Property
    Public Shared DefaultAttrNames() As String = _
        New String() {"IO", "SN", "CD", "ET"}
    Public Shared ReadOnly Property DefaultAttrName(ByVal iAttr As Integer) As String
        Get
            Try
                Return DefaultAttrNames(iAttr)
            Catch ex As Exception
                Throw New NotSupportedException()
            End Try
        End Get
    End Property
    Public Const DefaultAttrCount As Integer = 4
    ''' <summary>
    ''' This array runs parallel to DefaultAttrNames and DefaultUnit, indexed by the same attribute
    ''' position.
    ''' </summary>
    Public Shared DefaultUnitClass() As UNIT_CLASS = _
        New UNIT_CLASS() {UNIT_CLASS.LENGTH_CLASS, _
            UNIT_CLASS.LENGTH_CLASS, UNIT_CLASS.PRESSURE_CLASS, _
                    UNIT_CLASS.LENGTH_CLASS}
    Public Shared DefaultUnit() As UNIT = _
        New UNIT() {UNIT.MILLIMETER, UNIT.MILLIMETER, _
        UNIT.INCH, UNIT.MILLIMETER}
    Public Const _strStreamName As String = "PIPINGSTREAM"
    Public Overrides ReadOnly Property strStreamName() As String
        Get
            Return _strStreamName
        End Get
    End Property
    Public pps As PipingStreamSet
    ''' <summary>
    ''' The setter needs a PipingStreamSet; any other DataSet fails the conversion at run time.
    ''' </summary>
    Public Overrides Property ds() As System.Data.DataSet
        Get
            Return pps
        End Get
        Set(ByVal Value As System.Data.DataSet)
            Me.pps = Value
        End Set
    End Property
    Public Sub New()
        Me.pps = New PipingStreamSet
    End Sub
    ''' <summary>
    ''' The given set is shared by reference, so edits through this stream show in the caller's set.
    ''' </summary>
    Public Sub New(ByRef pps As PipingStreamSet)
        Me.pps = pps
    End Sub
    Shared Sub New()
        ' Runs once before first use of the type and replaces the CD entry of DefaultUnit with
        ' UnitMan.DefaultInchUnit.
        DefaultUnit(2) = UnitMan.DefaultInchUnit
    End Sub
    ''' <summary>
    ''' Only CS rows are created; Attr stays empty until SetItem adds attributes.
    ''' </summary>
    Public Sub New(ByVal cs_count As Integer)
        Me.pps = New PipingStreamSet
        Me.AddDefaultCS(cs_count)
    End Sub
    ''' <summary>
    ''' All CS and Attr rows are copied, but only the Var rows of part iVar are copied. Those rows
    ''' are renumbered to part 0, so Separate(2) returns a single-part stream holding part 2's
    ''' values.
    ''' </summary>
    Public Function Separate(iVar As Integer) As PipingStream
        Dim m As New PipingStream()
        Dim dr As DataRow
        For Each dr In pps.CS
            m.pps.CS.ImportRow(dr)
        Next
        For Each dr In pps.Attr
            m.pps.Attr.ImportRow(dr)
        Next
        pps.Var.DefaultView.RowFilter = "iVar = " & iVar
        For Each [drView] As DataRowView In pps.Var.DefaultView
            [m].pps.Var.ImportRow([drView].Row)
        Next
        For Each var As PipingStreamSet.VarRow In m.pps.Var
            var.iVar = 0
        Next
        ' Marks every imported row Unchanged, so the new stream starts with no pending edits.
        m.pps.AcceptChanges()
        Return m
    End Function
    Public ReadOnly Property IsSingle() As Boolean
        Get
            ' The stream is single when no Var row has a part number above 0.
            pps.Var.DefaultView.RowFilter = "iVar > 0 "
            If pps.Var.DefaultView.Count > 0 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public ReadOnly Property nAttrCount() As Integer
        Get
            Return pps.Attr.Rows.Count
        End Get
    End Property
    Public Property nCSCount() As Integer
        Get
            Return pps.CS.Rows.Count
        End Get
        Set(ByVal Value As Integer)
            ' Rows are added only when the table is empty. Otherwise every CS and Var row with iCS
            ' >= Value is deleted, so with 4 points, setting 2 removes points 2 and 3. A larger
            ' value on a non-empty table adds nothing.
            If nCSCount = 0 And Value > 0 Then
                AddDefaultCS(Value)
            Else
                With Me.pps
                    .CS.DefaultView.RowFilter = "iCS >= " & Value
                    For Each drView As DataRowView In .CS.DefaultView
                        ' Delete only marks rows Deleted; they still count in Rows.Count until
                        ' AcceptChanges runs.
                        drView.Row.Delete()
                    Next
                    .Var.DefaultView.RowFilter = "iCS >= " & Value
                    For Each drView As DataRowView In .Var.DefaultView
                        drView.Row.Delete()
                    Next
                End With
            End If
        End Set
    End Property
    Public Sub AddDefaultCS(ByVal cs_count As Integer)
        ' Numbering always starts at 0, whatever rows already exist.
        For i As Integer = 0 To cs_count - 1
            pps.CS.AddCSRow(i, PipingStream.DefaultCSName(i))
        Next
    End Sub
    Public ReadOnly Property nPartCount() As Integer
        Get
            ' Each part has one Var row per attribute per CS; 24 rows with 4 attributes and 3
            ' points gives 2 parts. Integer division throws DivideByZeroException when either
            ' table is empty.
            Return pps.Var.Rows.Count \ _
                (nAttrCount * nCSCount)
        End Get
    End Property
    Public Overrides Function ToString() As String
        Try
            ' Produces text such as "; #2x4@3" after the base text; a division error falls back to
            ' the base text alone.
            Return MyBase.ToString() & "; #" & _
                nPartCount & "x" & nAttrCount & "@" & nCSCount
        Catch ex As Exception
            Return MyBase.ToString()
        End Try
    End Function
#Region "嵌套类"
    Public Function GetItem(ByVal iCS As Integer, _
            ByVal strAttr As String, Optional ByVal iVar As Integer = 0) _
            As PipingItem
        Dim attr As PipingStreamSet.AttrRow = _
            Me.pps.Attr.FindBystrAttr(strAttr)
        ' An unknown attribute name returns Nothing and leaves the tables untouched.
        If attr Is Nothing Then Return Nothing
        Dim var As PipingStreamSet.VarRow = _
            pps.Var.FindByiVariCSstrAttr(iVar, iCS, strAttr)
        If var Is Nothing Then
            ' Reading a missing value adds a Var row with an empty string, 0 and format 1, so
            ' GetItem can change the set.
            var = pps.Var.AddVarRow(iVar, iCS, strAttr, "", 0, 1)
        End If
        Dim pi As PipingItem
        ' The item is built from the attribute's numeric iAttr, while the Var lookup uses its
        ' name.
        pi = New PipingItem(iCS, attr.iAttr, iVar)
        pi.strVal = var.strVal
        pi.numVal = var.numVal
        pi.nValFormat = var.nValFormat
        pi.Name = attr.strAttr
        pi.UnitClass = attr.nUnitClass
        pi.Unit = attr.nUnit
        pi.CustomUnit = attr.strCustomUnit
        Return pi
    End Function
    Public Sub SetItem(ByVal pi As PipingItem)
        Dim var As PipingStreamSet.VarRow = _
            pps.Var.FindByiVariCSstrAttr(pi.iPart, pi.pipCS, pi.Name)
        If var Is Nothing Then
            ' The placeholder format -1 is overwritten a few lines below.
            var = pps.Var.AddVarRow(pi.iPart, pi.pipCS, pi.Name, _
                "", 0, -1)
        End If
        Dim attr As PipingStreamSet.AttrRow = pps.Attr.FindBystrAttr(pi.Name)
        If attr Is Nothing Then
            ' A new attribute gets the next position, Rows.Count, as its iAttr.
            attr = pps.Attr.AddAttrRow(pi.Name, 0, 0, "", pps.Attr.Rows.Count)
        End If
        var.strVal = pi.strVal
        var.numVal = pi.numVal
        var.nValFormat = pi.nValFormat
        attr.nUnitClass = pi.UnitClass
        attr.nUnit = pi.Unit
        attr.strCustomUnit = pi.CustomUnit
        ' Only Attr changes are accepted; Var edits stay pending.
        pps.Attr.AcceptChanges()
    End Sub

    Protected Overrides ReadOnly Property svi() As StreamVersionInfo
        Get
            ' A StreamVersion at or below 5.6 gets the 5.5 layout, and anything newer gets the 6.0
            ' layout.
            If StreamVersion.CompareTo(New Version(5, 6)) <= 0 Then
                Return New PipingStreamVer55
            Else
                Return New PipingStreamVer60
            End If
        End Get
    End Property
    ''' <summary>
    ''' m_iProp packs the CS index and the attribute index as iCS * 1000 + iAttr, so iCS 3 and iAttr
    ''' 2 give 3002, which pipCS and pipAttr split back into 3 and 2. This round trip holds only for
    ''' iAttr from 0 to 999.
    ''' </summary>
    Public Class PipingItem
        Inherits PropItem
        Public ReadOnly Property pipCS() As Integer
            Get
                Return CInt(m_iProp \ 1000)
            End Get
        End Property
        Public ReadOnly Property pipAttr() As Integer
            Get
                Return CInt(m_iProp Mod 1000)
            End Get
        End Property
        Public Sub New(ByVal iCS As Integer, ByVal iAttr As Integer, Optional ByVal var As Integer = 0)
            Me.m_iProp = iCS * 1000 + iAttr
            m_iPart = var
        End Sub
        ''' <summary>
        ''' The value class is always VARIABLE, and assignments are ignored.
        ''' </summary>
        Public Overrides Property nMultiValClass() As MULTI_VAL_CLASS
            Get
                Return MULTI_VAL_CLASS.VARIABLE
            End Get
            Set(ByVal Value As MULTI_VAL_CLASS)
            End Set
        End Property
        Public Function Clone() As PipingItem
            Dim pi As New PipingItem(pipCS, pipAttr, m_iPart)
            pi.m_numVal = m_numVal
            pi.m_nUnit = m_nUnit
            pi.m_nUnitClass = m_nUnitClass
            pi.m_nValFormat = m_nValFormat
            pi.m_strCustomUnit = Me.CustomUnit
            pi.m_strName = m_strName
            pi.m_strVal = m_strVal
            Return pi
        End Function
    End Class
    ''' <summary>
    ''' Name and UnitClass are always read from the shared defaults at pipAttr, and their setters
    ''' discard values. Unit is seeded from DefaultUnit once and stays changeable, and an iAttr
    ''' outside 0 to 3 makes the constructor throw.
    ''' </summary>
    Public Class DefaultPipingItem
        Inherits PipingItem
        Public Overrides Property Name() As String
            Get
                Return PipingStream.DefaultAttrName(pipAttr)
            End Get
            Set(ByVal Value As String)
            End Set
        End Property
        Public Overrides Property UnitClass() As UNIT_CLASS
            Get
                Return PipingStream.DefaultUnitClass(pipAttr)
            End Get
            Set(ByVal Value As UNIT_CLASS)
            End Set
        End Property
        Public Sub New(ByVal iCS As Integer, _
             ByVal iAttr As Integer, Optional ByVal var As Integer = 0)
            MyBase.New(iCS, iAttr, var)
            Me.Unit = PipingStream.DefaultUnit(iAttr)
        End Sub
    End Class

    ''' <summary>
    ''' Reports version 5.5 with the ASCII character set and owns a fresh PipingStreamSet.
    ''' </summary>
    Public Class PipingStreamVer55
        Inherits StreamVersionInfo
        Protected m_ds As PipingStreamSet = New PipingStreamSet
        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(5, 5)
            End Get
        End Property

        Public Overrides ReadOnly Property cs() As CHAR_SET
            Get
                Return CHAR_SET.ASCII
            End Get
        End Property

        Public Overrides Property ds() As System.Data.DataSet
            Get
                Return m_ds
            End Get
            Set(ByVal Value As System.Data.DataSet)
                Me.m_ds = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Inherits everything from the 5.5 info and changes only the reported version.
    ''' </summary>
    Public Class PipingStreamVer60
        Inherits PipingStreamVer55

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(6, 0)
            End Get
        End Property
    End Class
#End Region
End Class 'PipingStream
