' Reads a part stored in the older stream layout and fills the shared SMAPInfo with categories,
' names, dates, property values, units and file properties. Instance helpers wrap a StreamMan and
' read tokens as strings, integers or counted collections. ReadOld first calls a scan that finds
' the smallest per-language count the stream holds. It then rewinds and reads part 0 in full. For
' a multi-part stream it reads each later part and checks it against part 0. The scan, the lookup
' data and the last string read live in Shared fields, so every instance and call shares them.
Imports System.Globalization
Imports System.Windows.Forms
Imports SMAP6.Base

Friend Class OldStreamMan
    Inherits LogBase

    Private sm As StreamMan
    Private Shared str As String
    Private Shared m_oss As OldStreamSet
    ''' <summary>
    ''' Maps the position of a file property (0 to 11) to an OLD_FILE_ID. ReadFileProps always uses
    ''' it for positions below 8; for higher positions it uses it only when the property name
    ''' matches none of the known names.
    ''' </summary>
    Public Shared OLD_PROP_MAP As [Global].OLD_FILE_ID() = {5, 4, 1, 3, 2, 6, 8, 7, 9, 10, 11, 12}

    ''' <summary>
    ''' Set by ScanSingleLang and read by ReadOld's property loop, so the scan must run before that
    ''' loop.
    ''' </summary>
    Private Shared bIsStandardPart As Boolean

    Public Sub New(sm As StreamMan)
        Me.sm = sm
    End Sub

    ''' <summary>
    ''' Reads the next token through sm.Access and also leaves it in the Shared str field.
    ''' </summary>
    Public Function getStr() As String
        sm.Access(str, True)
        Return str
    End Function

    ''' <summary>
    ''' The token is converted with CInt under the current thread culture, which ReadOld sets to
    ''' de-DE. A non-numeric token becomes an OldStreamException that quotes the text.
    ''' </summary>
    Public Function getInt() As Integer
        sm.Access(str, True)
        Try
            Return CInt(str)
        Catch ce As InvalidCastException
            Throw New OldStreamException("OSM.getint: '" & str & "' typecast failed - stream corrupted ")
        End Try
    End Function

    ''' <summary>
    ''' A collection is a count followed by that many tokens. For count 3 and index 1 it skips one
    ''' token, returns the second and skips one more, so the stream ends after the collection. A
    ''' negative index skips the whole collection and returns Nothing. An index equal to or above
    ''' the count throws.
    ''' </summary>
    Public Function getCollectionStr(ByVal index As Integer) As String
        ' Reads from the collection. Stream is advanced to next item.
        Dim i As Integer
        i = getInt()
        If i <= index Then
            Throw New OldStreamException("OSM.colstr: index violation")
        End If
        If index >= 0 Then
            Skip(index)
            getCollectionStr = getStr()
            Skip(i - index - 1)
        Else
            Skip(i)
        End If
    End Function

    ''' <summary>
    ''' Skips a whole collection and returns its element count. ScanSingleLang uses that count to
    ''' find the smallest language count.
    ''' </summary>
    Public Function getCollectionSum() As Integer
        ' Reads from the collection. Stream is advanced to next item.
        Dim i As Integer
        i = getInt()
        Skip(i)
        Return i
    End Function

    ''' <summary>
    ''' A count below 1 yields a zero-length array, and no strings are read.
    ''' </summary>
    Public Function getStringArray() As String()
        Dim s As Integer
        Dim i As Integer
        Dim res As String()

        s = getInt()
        If s < 1 Then
            Return New String(-1) {}
        End If

        ReDim res(s - 1)
        For i = 0 To s - 1
            res(i) = getStr()
        Next
        Return res
    End Function

    ''' <summary>
    ''' A zero or negative count reads nothing, so callers can pass differences such as nPropCount -
    ''' nMinLang without checking them first.
    ''' </summary>
    Public Sub Skip(Optional ByVal nCount As Integer = 1)
        If nCount <= 0 Then Exit Sub
        sm.Skip(nCount, True)
    End Sub

    ''' <summary>
    ''' Widens the running range so that min and max enclose v. Both are passed ByRef and updated in
    ''' place.
    ''' </summary>
    Private Shared Sub chk(ByVal v As Integer, ByRef min As Integer, ByRef max As Integer)
        If v > max Then max = v
        If v < min Then min = v
    End Sub

    ''' <summary>
    ''' Loaded lazily on first use from OldStreamData.xml beside the application. A failed read is
    ''' ignored and leaves an empty set cached, so lookups against it find nothing.
    ''' </summary>
    Public Shared ReadOnly Property oss() As OldStreamSet
        Get
            If m_oss Is Nothing Then
                m_oss = New OldStreamSet
                Try
                    m_oss.ReadXml(FileServer.BuildPath(Application.StartupPath, "OldStreamData.xml"))
                Catch ex As Exception
                End Try
            End If
            Return m_oss
        End Get
    End Property

    ''' <summary>
    ''' Walks the stream in the same order ReadOld reads it and returns the smallest count among the
    ''' collections ReadOld reads nMinLang entries from. minCli starts at 255, so if counts are 3, 2
    ''' and 4 it returns 2. It also sets bIsStandardPart and rewinds the stream before returning.
    ''' </summary>
    Private Shared Function ScanSingleLang(ByRef sm As StreamMan) As Integer
        Dim i As Integer
        Dim crcu As Integer

        Dim minCli As Integer = 255
        Dim maxCli As Integer = 0
        Dim nCatID As CAT_ID

        Dim np As Integer
        Dim cat As String
        Dim osm As New OldStreamMan(sm)

        sm.Skip(4, False) ' version and offset
        ' Skips the private info and then the standard part list collection, matching the first
        ' reads in ReadOld.
        osm.Skip() ' private info
        osm.getCollectionSum()
        np = osm.getInt()
        ' Within each category entry, the first collection is always read by ReadOld. The second
        ' is read only for the last entry, where it supplies strCatSpec, so only that one enters
        ' the minimum.
        For i = 0 To np - 1
            chk(osm.getCollectionSum(), minCli, maxCli)
            crcu = osm.getCollectionSum()
            If i = np - 1 Then
                chk(crcu, minCli, maxCli)
            End If
        Next
        ' These two collections are the part names and the part file names.
        chk(osm.getCollectionSum(), minCli, maxCli)
        chk(osm.getCollectionSum(), minCli, maxCli)

        ' Skips the date. The part version string that follows is kept as the category to look up.
        osm.Skip()
        cat = osm.getStr()
        np = osm.getInt()
        ' Each property has a language-name collection followed by four tokens: constant flag,
        ' value, and two more that are variable and unit or skipped pair.
        For i = 0 To np - 1
            chk(osm.getCollectionSum(), minCli, maxCli)
            osm.Skip(4)
        Next

        osm.Skip()
        ' A non-zero catalog ID marks a standard part directly. A zero ID does so only when the
        ' trimmed version string is found in StdVersions; lookup errors leave the flag False.
        nCatID = osm.getInt()
        If nCatID = 0 Then
            bIsStandardPart = False
            Try
                If oss.StdVersions.FindBystrVersion(cat.Trim) IsNot Nothing Then
                    bIsStandardPart = True
                End If
            Catch ex As Exception

            End Try
        Else
            bIsStandardPart = True
        End If
        osm.Skip(4 * 8)

        sm.Reset()
        Return minCli
    End Function

    ''' <summary>
    ''' Positions the stream the way ReadOld does for a multi-stream: two units in, one integer
    ''' read, then the usual four-unit header skip inside ScanSingleLang.
    ''' </summary>
    Private Shared Function ScanMultiLang(ByRef sm As StreamMan) As Integer
        Dim klcli As Integer
        sm.Reset()
        sm.Skip(2, False)
        sm.Access(klcli)
        Return ScanSingleLang(sm)
    End Function
    ''' <summary>
    ''' Reads the stream into si. It parses part 0 fully, and on a multi-stream it also parses the
    ''' remaining parts, validating their property layout against part 0. With bFirstOnly only part
    ''' 0 is read. Per-property failures are logged and the loop continues, while other failures
    ''' propagate. The thread culture is switched to de-DE for the whole read and restored in the
    ''' Finally block.
    ''' </summary>
    Friend Shared Sub ReadOld(ByRef sm As StreamMan, ByRef si As SMAPInfo, _
                               Optional bFirstOnly As Boolean = False)
        Dim osm As OldStreamMan
        Dim s As String
        Dim sVar As String
        Dim System_CP As CultureInfo
        Dim code_CP As CultureInfo
        Dim pi As PropItem
        Dim piFirst As PropItem
        Dim nPartCount As Integer
        Dim shp As MultiStream

        Dim i0 As Integer
        Dim i1 As Integer
        Dim ii As Integer
        Dim i As Integer
        Dim nLangCount As Integer
        Dim nPropCount As Integer
        Dim nMinLang As Integer
        Dim bSimple As Boolean

        ' The original culture is kept for two reasons: the Finally block restores it, and the
        ' date parser uses it as a fallback.
        System_CP = System.Threading.Thread.CurrentThread.CurrentCulture
        code_CP = New CultureInfo("de-DE")

        Try
            System.Threading.Thread.CurrentThread.CurrentCulture = code_CP
        Catch ex As Exception
        End Try

        Try
            '*** SMAP V5 read
            sm.Reset()
            ' For a multi-stream the part count follows two leading units. A single stream leaves
            ' nPartCount at 0, so the later-parts loop never runs, and the Exit Sub returns
            ' earlier anyway.
            If si.nStreamType = SMAPInfo.STREAM_TYPE.MULTISTREAM Then
                nMinLang = ScanMultiLang(sm)
                sm.Reset()
                sm.Skip(2, False)
                sm.Access(nPartCount)
            Else
                nPartCount = 0
                nMinLang = ScanSingleLang(sm)
                sm.Reset()
            End If
            osm = New OldStreamMan(sm)
            osm.lm = si.lm

            shp = New MultiStream(si, si.stream.SH)
            i1 = 0
            sm.Skip(4, False) ' version and offset
            ' (private info)
            s = osm.getStr()

            ' standard part list
            osm.getCollectionSum() ' collection length
            nLangCount = osm.getInt()     ' # langs
            ' Each category level adds one path segment per language, followed by the separator.
            ' Languages beyond nMinLang are skipped so every language slot gets the same number of
            ' segments.
            For i = 0 To nLangCount - 1
                nPropCount = osm.getInt()
                For ii = 1 To nMinLang
                    shp.LH(ii).strCatPath += Trim(osm.getStr) & [Global].CATEGORY_SEPARATOR
                Next
                osm.Skip(nPropCount - nMinLang)

                ' Only the last category level has its second collection read, and it becomes
                ' strCatSpec. For the other levels that collection is skipped.
                If i = nLangCount - 1 Then
                    nPropCount = osm.getInt()
                    For ii = 1 To nMinLang
                        shp.LH(ii).strCatSpec = osm.getStr
                    Next
                    osm.Skip(nPropCount - nMinLang)
                Else
                    osm.getCollectionSum()
                End If
            Next
            nPropCount = osm.getInt()
            For ii = 1 To nMinLang
                shp.LH(ii)(i1).strPartName = osm.getStr
            Next
            osm.Skip(nPropCount - nMinLang)
            nPropCount = osm.getInt()
            For ii = 1 To nMinLang
                shp.LH(ii)(i1).strPartFileName = osm.getStr
            Next
            osm.Skip(nPropCount - nMinLang)

            ' The date is tried first with Parse under de-DE, then as a short date in the original
            ' culture, then as a short date in de-DE. If all three fail, the error is logged and
            ' the current time is used.
            Try

                s = osm.getStr
                Try
                    '2011-0314: CP change for supporting international date formats
                    shp.SH.dtPartDate = DateTime.Parse(s)
                Catch
                    Try
                        shp.SH.dtPartDate = DateTime.ParseExact(s, "d", System_CP)
                    Catch ex As Exception
                        shp.SH.dtPartDate = DateTime.ParseExact(s, "d", code_CP)
                    End Try
                End Try
            Catch ex As Exception
                si.Log(New FirstOldStreamException("SI.readold.invaliddate: dt='" & s & "' ; " & ex.Message))
                shp.SH.dtPartDate = Now()
            End Try
            ' to be used in future release
            shp.SH.strPartVersion = osm.getStr

            nPropCount = osm.getInt()
            ' For each property this reads its per-language names, then the constant flag ("Y"
            ' means simple), then the value. What follows depends on the flag.
            For i0 = 0 To nPropCount - 1
                Try
                    nLangCount = osm.getInt()
                    For ii = 1 To nMinLang
                        si.pm.AddLang(ii, i0, osm.getStr)
                    Next
                    osm.Skip(nLangCount - nMinLang)
                    bSimple = osm.getStr() = "Y"
                    s = Trim(osm.getStr)

                    pi = New PropItem(10, 0, 0)
                    pi.numVal = 0
                    ' strVal keeps the raw trimmed text, so a trailing double quote stays there.
                    ' Only strDisplayValue gets the stripped form.
                    pi.strVal = s
                    pi.UnitClass = -1
                    pi.Unit = -1
                    pi.nValFormat = -1
                    pi.nMultiValClass = 1
                    ' Standard parts and non-constant properties go through unit detection. A
                    ' constant of a non-standard part is stored with value format 1 and no unit.
                    If bIsStandardPart Or Not bSimple Then
                        ' A trailing double quote means inches: for 2.5" the unit becomes inch and
                        ' the display value becomes 2.5.
                        If Right(s, 1) = """" Then
                            pi.UnitClass = UNIT_CLASS.UC_LengthInch
                            pi.Unit = UNIT.LU_Inch
                            s = Left(s, s.Length - 1)
                            pi.strDisplayValue = s
                        Else
                            If bSimple Then
                                pi.strDisplayValue = s
                            End If
                        End If
                        si.pm.AddPart(i1, i0, pi.numVal, pi.strVal, pi.nValFormat, False)

                        ' A constant has two trailing tokens that are skipped. A variable has a
                        ' variable name and a unit text instead.
                        If bSimple Then
                            osm.Skip(2)
                            If pi.UnitClass = UNIT_CLASS.UC_AngleDegree Then
                                pi.UnitClass = UNIT_CLASS.UC_LengthInch
                                pi.Unit = UNIT.AU_Degree
                                pi.numVal /= 1000
                                si.pm.numVal(i1, i0) = pi.numVal
                            End If
                        Else
                            sVar = osm.getStr
                            s = osm.getStr
                            si.pm.strVariable(i0) = sVar
                            s = Trim(s)
                            ' The old unit texts "in" and "-" are mapped to the double-quote sign
                            ' and to empty before UnitFromString sees them.
                            Select Case s.ToLower
                                Case "in" : s = """"
                                Case "-" : s = ""
                            End Select
                            Try
                                UnitMan.UnitFromString(s, pi.UnitClass, pi.Unit)
                            Catch ex As Exception
                                pi.UnitClass = UNIT_CLASS.UC_UserDefined
                                pi.Unit = UNIT.CU_CustomUnit
                                si.pm.strCustomUnit(i0) = Trim(s)
                            End Try
                        End If
                        ' The unit class and unit are stored per property, not per part. Later
                        ' parts are compared against these values.
                        si.pm.nUnitClass(i0) = pi.UnitClass
                        si.pm.nUnit(i0) = pi.Unit
                    Else
                        si.pm.AddPart(i1, i0, 0, s, 1, False)
                        si.pm.nUnitClass(i0) = UNIT_CLASS.UC_None
                        si.pm.nUnit(i0) = UNIT.NL_none

                        If Not bSimple Then
                            sVar = osm.getStr
                            s = osm.getStr
                            si.pm.strVariable(i0) = sVar
                        Else
                            osm.Skip(2)
                        End If
                    End If
                Catch ex As Exception
                    si.Log(New FirstOldStreamException("SI.readold.propproblem: iPart=" & i1 & " iProp=" & i0 & ": " & ex.Message))
                    If pi IsNot Nothing Then
                        si.Log(New FirstOldStreamException("SI.readold.propdetails: uc=" & pi.UnitClass.ToString _
                                        & " u=" & pi.Unit _
                                        & " dt=" & pi.nType _
                                        & " vf=" & pi.nValFormat _
                                        & " num=" & pi.numVal _
                                        & " str=" & pi.strVal _
                                        & " dsp=" & pi.strDisplayValueWithUnit(-1, UNIT.NL_none)))
                    End If
                End Try
            Next i0
            ' Priority and catalog ID follow the property block. The folder list always holds 32
            ' entries, of which the first nMinLang are kept as parent folders and the rest are
            ' skipped.
            shp.SD(i1).nPriority = osm.getInt
            shp.SH.nCatalogID = osm.getInt()
            For ii = 1 To nMinLang
                shp.LH(ii)(i1).strPartFolder = FileServer.GetParentFolderName(osm.getStr)
            Next
            osm.Skip(32 - nMinLang)
            ' Or evaluates both sides, so either a single stream or bFirstOnly stops here. For
            ' part 0 the file properties are then not read.
            If si.nStreamType = SMAPInfo.STREAM_TYPE.SINGLESTREAM Or bFirstOnly Then
                Exit Sub
            End If

            ReadFileProps(si.gs, osm, i1)

            ' Later parts repeat the header, but the category data and the per-property name
            ' collections are skipped, because part 0 already supplied them.
            For i1 = 1 To nPartCount - 1
                sm.Skip(4, False)
                osm.Skip()
                osm.getCollectionSum()
                nPropCount = osm.getInt()
                For i0 = 0 To nPropCount - 1
                    osm.getCollectionSum()
                    osm.getCollectionSum()
                Next
                nLangCount = osm.getInt()     ' # langs
                For ii = 1 To nMinLang
                    shp.LH(ii)(i1).strPartName = osm.getStr
                Next
                osm.Skip(nLangCount - nMinLang)
                nLangCount = osm.getInt()     ' # langs
                For ii = 1 To nMinLang
                    shp.LH(ii)(i1).strPartFileName = osm.getStr
                Next
                osm.Skip(nLangCount - nMinLang)

                ' Reads the date and part version of this part and discards them.
                s = osm.getStr
                s = osm.getStr

                nPropCount = osm.getInt()
                For i0 = 0 To nPropCount - 1
                    osm.getCollectionSum()
                    ' A constant flag that differs from part 0 is logged, and reading goes on
                    ' using part 0's flag.
                    If si.pm.bIsConst(i0) <> (osm.getStr() = "Y") Then
                        si.Log(New MultiOldStreamException("SI.readold.constmisx:"))
                    End If
                    s = Trim(osm.getStr)
                    pi = New PropItem(10, 0, 0)
                    pi.numVal = 0
                    pi.strVal = s
                    pi.UnitClass = -1
                    pi.Unit = -1
                    pi.nValFormat = -1
                    Try
                        ' A trailing double quote sets inch and leaves the try early. Otherwise
                        ' the part inherits part 0's unit class and unit.
                        If Right(s, 1) = """" Then
                            pi.UnitClass = UNIT_CLASS.UC_LengthInch
                            pi.Unit = UNIT.LU_Inch
                            pi.strDisplayValue = Left(s, s.Length - 1)
                            Exit Try
                        End If
                        pi.UnitClass = si.pm.nUnitClass(i0)
                        pi.Unit = si.pm.nUnit(i0)
                        Try
                            If si.pm.bIsConst(i0) Then
                                pi.strDisplayValue = s
                            End If
                        Catch ex As Exception
                            Throw New MultiOldStreamException("OSM.readold.valmisx: str='" & s & "'")
                        End Try
                    Catch ex As Exception
                        si.Log(New MultiOldStreamException("SI.readold.propproblem: iPart=" & i1 & " iProp=" & i0 & ": " & ex.Message))
                        si.Log(New MultiOldStreamException("SI.readold.propdetails: sss='" & s & "' uc=" & pi.UnitClass.ToString _
                                        & " u=" & pi.Unit _
                                        & " dt=" & pi.nType _
                                        & " vf=" & pi.nValFormat _
                                        & " num=" & pi.numVal _
                                        & " str='" & pi.strVal & "' dsp='" & pi.strDisplayValueWithUnit(-1, UNIT.NL_none) & "'"))
                        Try
                            piFirst = si.pm.GetItem(i0, 0, 1)
                            si.Log(New MultiOldStreamException("SI.readold.firstpropdetails: uc=" & piFirst.UnitClass.ToString _
                                            & " u=" & piFirst.Unit _
                                            & " dt=" & piFirst.nType _
                                            & " vf=" & piFirst.nValFormat _
                                            & " num=" & piFirst.numVal _
                                            & " str='" & piFirst.strVal & "' dsp='" & piFirst.strDisplayValueWithUnit(-1, UNIT.NL_none) & "'"))
                        Catch
                        End Try
                    End Try

                    Try
                        si.pm.AddPart(i1, i0, pi.numVal, pi.strVal, pi.nValFormat, False)
                        ' Part 0's constant flag decides which tokens follow. That keeps the
                        ' stream position consistent even when this part's flag disagrees.
                        If si.pm.bIsConst(i0) Then
                            osm.Skip(2)
                            ' Per operator precedence, And binds tighter than Or, so this holds
                            ' when pi is in degree or time class while part 0's property is not.
                            If pi.UnitClass = UNIT_CLASS.UC_AngleDegree And Not si.pm.nUnitClass(i0) = UNIT_CLASS.UC_AngleDegree _
                                Or pi.UnitClass = UNIT_CLASS.UC_Time And Not si.pm.nUnitClass(i0) = UNIT_CLASS.UC_Time Then
                                pi.UnitClass = UNIT_CLASS.UC_LengthInch
                                pi.Unit = UNIT.AU_Degree
                                si.pm.numVal(i1, i0) = pi.numVal / 1000
                            End If
                            If Not si.pm.nVarType(i0) = pi.nType Then
                                Throw New MultiOldStreamException("SI.readold.typemisx:")
                            End If
                        Else
                            sVar = osm.getStr
                            s = osm.getStr
                            If Not si.pm.strVariable(i0) = sVar Then
                                Throw New MultiOldStreamException("SI.readold.varx:")
                            End If
                            s = Trim(s)
                            Select Case s.ToLower
                                Case "in" : s = """"
                                Case "-" : s = ""
                            End Select

                            Try
                                UnitMan.UnitFromString(s, pi.UnitClass, pi.Unit)
                                If Not si.pm.nVarType(i0) = UnitMan.UnitClassDataType(pi.UnitClass) Then
                                    si.Log(New MultiOldStreamException("SI.readold.typemisx: u4s"))
                                End If
                            Catch ex As Exception
                                pi.UnitClass = UNIT_CLASS.UC_UserDefined
                                pi.Unit = UNIT.CU_CustomUnit
                                si.pm.strCustomUnit(i0) = Trim(s)
                            End Try

                        End If
                        ' Any difference in unit class or unit from part 0 is thrown here and
                        ' logged by the catch below, and the part keeps the value added above.
                        If Not si.pm.nUnitClass(i0) = pi.UnitClass Then
                            Throw New MultiOldStreamException("SI.readold.unitclassmisx: uc=" & si.pm.nUnitClass(i0).ToString _
                                & " vs " & pi.UnitClass.ToString)
                        End If
                        If Not pi.Unit = si.pm.nUnit(i0) Then
                            Throw New MultiOldStreamException("SI.readold.unitmisx: u=" & pi.Unit)
                        End If
                    Catch ex As Exception
                        si.Log(New MultiOldStreamException("SI.readold.propproblem: iPart=" & i1 & " iProp=" & i0 & ": " & ex.Message))
                        si.Log(New MultiOldStreamException("SI.readold.propdetails: sss='" & s & "' uc=" & pi.UnitClass.ToString _
                                        & " u=" & pi.Unit _
                                        & " dt=" & pi.nType _
                                        & " vf=" & pi.nValFormat _
                                        & " num=" & pi.numVal _
                                        & " str='" & pi.strVal & "' dsp='" & pi.strDisplayValueWithUnit(-1, UNIT.NL_none) & "'"))
                        Try
                            piFirst = si.pm.GetItem(i0, 0, 1)
                            si.Log(New MultiOldStreamException("SI.readold.firstpropdetails: uc=" & piFirst.UnitClass.ToString _
                                            & " u=" & piFirst.Unit _
                                            & " dt=" & piFirst.nType _
                                            & " vf=" & piFirst.nValFormat _
                                            & " num=" & piFirst.numVal _
                                            & " str='" & piFirst.strVal & "' dsp='" & piFirst.strDisplayValueWithUnit(-1, UNIT.NL_none) & "'"))
                        Catch
                        End Try
                    End Try
                Next i0

                shp.SD(i1).nPriority = osm.getInt
                ' Skips the catalog ID, which is read only for part 0.
                osm.Skip()
                For ii = 1 To nMinLang
                    shp.LH(ii)(i1).strPartFolder = FileServer.GetParentFolderName(osm.getStr)
                Next
                osm.Skip(32 - nMinLang)

                ReadFileProps(si.gs, osm, i1)
            Next i1

        Catch ex As Exception
            Throw ex
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = System_CP
        End Try
    End Sub

    ''' <summary>
    ''' Reads file properties into gs.gds.Props for one part. It handles np named properties and
    ''' then ng file entries. Rows are keyed by position and part, and each table is committed with
    ''' AcceptChanges after it is filled.
    ''' </summary>
    Private Shared Sub ReadFileProps(ByVal gs As GenStream, _
                                     ByVal osm As OldStreamMan, _
                                     ByVal iPart As Integer)
        Dim i As Integer
        Dim np As Integer
        Dim ng As Integer
        Dim pr As GenStreamSet.PropsRow
        Dim propName As String
        Dim oldFileID As [Global].OLD_FILE_ID

        osm.sm.Skip(4, False)
        np = osm.getInt()
        For i = 0 To np - 1
            ' The first two tokens both land in the Shared str, so only the second survives and
            ' serves as the property's name. The third is the value.
            str = osm.getStr
            str = osm.getStr
            propName = osm.getStr
            ' Entries with an empty value are not stored, but their two trailing tokens are still
            ' skipped below.
            If Len(propName) > 0 Then
                pr = gs.gds.Props.NewPropsRow
                pr.idProp = i
                pr.idVariant = iPart
                pr.strName = ""
                ' Positions 0 to 7 always use the fixed map. Later positions first match four
                ' known names, then try the map. Position 12 or beyond falls outside the 12-entry
                ' table, so it becomes NONE and keeps its own name.
                If i < 8 Then
                    oldFileID = OLD_PROP_MAP(i)
                Else
                    ' find file prop by name
                    Select Case str
                        Case "Material" : oldFileID = [Global].OLD_FILE_ID.MAT
                        Case "Revision" : oldFileID = [Global].OLD_FILE_ID.DOC_REV
                        Case "Project name" : oldFileID = [Global].OLD_FILE_ID.PROJ_NUM
                        Case "Doc number" : oldFileID = [Global].OLD_FILE_ID.DOC_NUM
                        Case Else
                            Try
                                oldFileID = OLD_PROP_MAP(i)
                            Catch
                                oldFileID = [Global].OLD_FILE_ID.NONE
                                pr.strName = str
                            End Try
                    End Select
                End If
                ' nFileID is zeroed before it is passed to OldFileToNew together with the mapped
                ' ID.
                pr.nFileID = 0
                pr.nClass = [Global].OldFileToNew(oldFileID, pr.nFileID)
                pr.strValue = propName
                gs.gds.Props.AddPropsRow(pr)
            End If
            osm.Skip(2)
        Next i

        gs.gds.Props.AcceptChanges()

        ' File entries get ids that continue after the named properties: with np = 10 they become
        ' 10, 11 and so on. Each gets class 400 and file ID -1.
        ng = osm.getInt()     ' # files
        For i = 0 To ng - 1
            osm.Skip()
            pr = gs.gds.Props.NewPropsRow
            pr.idProp = np + i
            pr.idVariant = iPart
            pr.nClass = 400
            pr.nFileID = -1
            pr.strName = osm.getStr
            pr.strValue = osm.getStr
            osm.Skip(2)
            gs.gds.Props.AddPropsRow(pr)
        Next i

        gs.gds.Props.AcceptChanges()
    End Sub

End Class
