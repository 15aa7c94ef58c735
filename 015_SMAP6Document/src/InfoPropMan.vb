' Keeps a document's property definitions, per-language names and per-part values in a
' PropertyDataSet with Type, Lang, Part and Val tables, all keyed by a contiguous property index
' iProp. Indexed accessors read and write single columns, and the rowType, rowPart and rowVal
' helpers create missing rows, while GetItem and SetItem move a whole property between these
' tables and a PropItem. The interface members expose the same rows as SMAPPropDef and ValueDef
' objects, and Serialize writes the tables to a StreamMan. Several setters clear a property's GUID
' when its unit class, variable status or name changes, so the order of writes matters. Many
' lookups share each table's DefaultView, and each such method sets RowFilter itself before
' reading it.
Imports SMAP6.Base
Imports SMAP6.Base.Cad.CadServer
Imports SMAP6.GUIDS
Imports AlleVia.Common

''' <summary>
'''   Provides property management for data streams.
''' </summary>
Public Class InfoPropMan
    Inherits PropMan
    Implements I_SMAPPropArray, I_ValArray, I_MultiLang, I_MultiVar, I_Check, I_Serializable

    ''' <summary>
    ''' Creates an empty PropertyDataSet for every instance; a UnitMan is created only when none is
    ''' set yet, so an existing one is kept.
    ''' </summary>
    Sub New()
        If um Is Nothing Then um = New UnitMan
        pds = New PropertyDataSet
    End Sub
    ''' <summary>
    ''' Holds all document data; every accessor reads pds directly, so after Dispose sets it to
    ''' Nothing any further call fails.
    ''' </summary>
    Public pds As PropertyDataSet
    ''' <summary>
    ''' When True, Serialize leaves out the Part table and writes only the Type and Lang tables,
    ''' with a skip marker in place of Part for 5.5 streams.
    ''' </summary>
    Public bHeaderOnly As Boolean = False
    ''' <summary>
    ''' When False, Serialize rewrites property GUIDs through the old-to-new conversion table after
    ''' writing.
    ''' </summary>
    Public bOriginal As Boolean = False

#Region " I_Document "

    ''' <summary>
    ''' Setting pds to Nothing after disposing makes a second call do nothing.
    ''' </summary>
    Public Overloads Sub Dispose()
        If pds IsNot Nothing Then pds.Dispose() : pds = Nothing
    End Sub

    ''' <summary>
    '''   Performs data sanity checks.
    ''' </summary>
    ''' <returns>
    '''   True if this entire document passes all data checks.
    ''' </returns>
    Public Overloads Function Check(ByVal lm As LogMan) As Boolean Implements I_Check.Check
        ' A missing LogMan is replaced by a fresh one so the logging calls below never hit
        ' Nothing, though its entries are then not seen by the caller.
        If lm Is Nothing Then lm = New LogMan
        ' Verify that we have atleast one characteristic:
        If pds.Type.Count < 1 Then
            lm.Log(New NoCharacteristicException)
            Return False
        End If

        ' Checking goes on after the first failure so every problem is logged; the result only
        ' turns False.
        Dim bResult As Boolean = True

        Dim ht As Hashtable
        Dim curLang As Language
        Dim iProp As Integer '  = I_Property count index
        Dim p As PropItem
        ' Languages come from Langs, i.e. those with a name row for property 0; each property is
        ' quality-checked once per such language, and names are compared within one language only.
        ' Example: properties 2 and 5 both named "Length" in the same language log one
        ' DuplicateCharNameException, for property 5.
        For Each curLang In Langs
            ht = New Hashtable
            For iProp = 0 To nPropSum - 1
                p = GetItem(iProp, 0, curLang)
                ' Perform quality check:
                If Not p.Check(lm) Then bResult = False
                ' Properties with no name row or an empty name in this language are skipped for
                ' the duplicate test, so unnamed properties never clash.
                If HasLang(iProp, curLang) AndAlso Len(strName(curLang, iProp)) > 0 Then
                    If ht.ContainsKey(strName(curLang, iProp)) Then
                        lm.Log(New DuplicateCharNameException(strName(curLang, iProp), curLang))
                        bResult = False
                    Else
                        ht.Add(strName(curLang, iProp), iProp)
                    End If
                End If
            Next
        Next curLang
        Return bResult
    End Function
    ''' <summary>
    ''' Accepts seven property classes; any other, including NULL, is reported as unsupported.
    ''' </summary>
    Public Overrides Function IsClassSupported(ByVal pc As PROP_CLASS) As Boolean
        Select Case pc
            Case PROP_CLASS.SINGLE_STATIC_VALUE, PROP_CLASS.MULTI_STATIC_VALUE, PROP_CLASS.MULTI_VARIABLE, PROP_CLASS.SINGLE_VARIABLE, PROP_CLASS.SYMBOL_VARIABLE, PROP_CLASS.SYMBOL_STATIC_VALUE, PROP_CLASS.SYMBOL_MULTI_VARIABLE
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    '''   Saves all properties from this document to the specified stream.
    ''' </summary>
    ''' <param name="sm">Stream to save to.</param>
    Public Overloads Sub Serialize(ByRef sm As StreamMan) Implements I_Serializable.Serialize
        ' Streams of version 5.5 or older get three tables written one by one in the fixed order
        ' Type, Part, Lang; in header-only mode the Part slot is filled with a skip marker so the
        ' table order stays the same.
        If sm.StreamVersion.CompareTo(New System.Version(5, 5)) <= 0 Then
            ser55.SerializeDataTable(pds.Type, sm)
            If Not bHeaderOnly Then
                ser55.SerializeDataTable(pds.Part, sm)
            Else
                ser55.SkipDataTable(sm)
            End If
            ser55.SerializeDataTable(pds.Lang, sm)
        Else
            ' Newer streams go through the dataset serializer; in header-only mode only the Type
            ' and Lang tables are named, leaving out Part and Val.
            If Not bHeaderOnly Then
                DirectCast(ser60, Serialization55).SerializeDataSet(pds, sm)
            Else
                DirectCast(ser60, Serialization55).SerializeDataSet(pds, sm, pds.Type.TableName, pds.Lang.TableName)
            End If
        End If
        ' The GUID conversion runs after the stream is written, so it changes only the in-memory
        ' Type rows, not the data just saved. A failed lookup or a missing mapping leaves the GUID
        ' as it is.
        If bOriginal = False Then
            For Each t As PropertyDataSet.TypeRow In pds.Type
                Try
                    Dim convGuid = OldStreamMan.oss.CharGuidConv.FindByguidOld(t.guidProp)
                    If convGuid IsNot Nothing Then
                        t.guidProp = convGuid.guidNew
                    End If
                Catch ex As Exception
                End Try
            Next
        End If

    End Sub
#End Region

#Region " I_MultiLang implementation "

    ''' <summary>
    ''' Zero in m_lang means unset, and the getter then falls back to the user interface language
    ''' from LRS.
    ''' </summary>
    Public Overloads Property Lang() As Language Implements I_MultiLang.Lang
        Get
            If m_lang = 0 Then m_lang = LRS.Instance.Language
            Return m_lang
        End Get
        Set(ByVal Value As Language)
            ' Only languages that already have at least one name row may be selected.
            If Not HasLang(Value) Then Throw New Exception
            m_lang = Value
        End Set
    End Property

    Dim m_lang As Language = 0

    ''' <summary>
    ''' Looks up the name row of one property in one language; any lookup error reads as False.
    ''' </summary>
    Public Function HasLang(ByVal iProp As Integer, ByVal nLangID As Language) As Boolean Implements I_MultiLang.HasLang
        Try
            Dim row As DataRow = pds.Lang.FindByiPropiLangID(iProp, nLangID)
            If row IsNot Nothing Then Return True
        Catch e As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True when any property has a name in the language. It leaves pds.Lang.DefaultView filtered,
    ''' which is why other members set their own RowFilter before reading the view.
    ''' </summary>
    Public Function HasLang(ByVal id_lang As Language) As Boolean Implements I_MultiLang.HasLang
        Try
            With pds.Lang.DefaultView
                .RowFilter = "iLangID = " & CInt(id_lang)
                If .Count > 0 Then Return True
            End With
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Deletes every name row of the language across all properties; AcceptChanges on the whole
    ''' dataset then makes the deletions final and also commits any other pending changes.
    ''' </summary>
    Public Sub RemoveLang(ByVal nLangID As Language) Implements I_MultiLang.RemoveLang
        pds.Lang.DefaultView.RowFilter = "iLangID=" & nLangID
        For Each dv As DataRowView In pds.Lang.DefaultView
            dv.Row.Delete()
        Next
        pds.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Property 0's name rows define the document's language list, so a language present only on
    ''' later properties is not reported. With no properties the view is empty and a zero-length
    ''' array is returned.
    ''' </summary>
    Public ReadOnly Property Langs() As Language() Implements I_MultiLang.Langs
        Get
            With pds.Lang
                .DefaultView.RowFilter = "iProp = 0"
                Dim la(.DefaultView.Count - 1) As Language
                Dim i As Integer
                For i = 0 To .DefaultView.Count - 1
                    la(i) = DirectCast(.DefaultView.Item(i).Row, PropertyDataSet.LangRow).iLangID
                Next
                Return la
            End With
        End Get
    End Property

    ''' <summary>
    ''' Preference order is the user interface language, then the configured default, then the first
    ''' language of property 0. If none applies, for example in an empty document where Langs(0)
    ''' fails, it returns 0.
    ''' </summary>
    Public ReadOnly Property AnyLang As Language Implements I_MultiLang.AnyLang
        Get
            Try
                If HasLang(LRS.Instance.Language) Then Return LRS.Instance.Language
                If HasLang(Settings.DefaultLanguage) Then Return Settings.DefaultLanguage
                Return Langs(0)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

#End Region

#Region " I_MultiVar implementation "

    ''' <summary>
    ''' Current part index used by ValItem; the setter only accepts a part index that exists in the
    ''' Part table for some property.
    ''' </summary>
    Public Overloads Property Var() As Integer Implements I_MultiVar.Var
        Get
            Return m_var
        End Get
        Set(ByVal Value As Integer)
            If Not HasVar(Value) Then Throw New Exception
            m_var = Value
        End Set
    End Property

    Dim m_var As Integer = 0

    ''' <summary>
    ''' True when any Part row carries this part index, whatever its property.
    ''' </summary>
    Public Function HasVar(ByVal id_var As Integer) As Boolean Implements I_MultiVar.HasVar
        Try
            With pds.Part.DefaultView
                .RowFilter = "iPart = " & id_var
                If .Count > 0 Then Return True
            End With
        Catch ex As Exception
        End Try
        Return False
    End Function

#End Region

#Region " PropItem handling "

    ''' <summary>
    ''' Type fields are read through rowType, which creates a default row for an unknown iProp and
    ''' so raises nPropSum. Missing name or Part rows make their getters throw, and each is caught
    ''' and replaced by an empty or default value.
    ''' </summary>
    Public Overloads Function GetItem(ByVal iProp As Integer, ByVal iPart As Integer, ByVal nLangID As Language) As PropItem
        Dim piReturn As PropItem
        piReturn = New PropItem(iProp, iPart, nLangID)

        piReturn.ID = iProp

        piReturn.m_nUnitClass = nUnitClass(iProp)
        piReturn.m_nUnit = nUnit(iProp)
        piReturn.CustomUnit = strCustomUnit(iProp)
        piReturn.strVariable = strVariable(iProp)
        piReturn.m_nFlags = nPropFlags(iProp)
        piReturn.m_strLabel = strPropDesc(iProp)

        piReturn.Lang = nLangID
        Try
            piReturn.m_strName = strName(nLangID, iProp)
        Catch
            piReturn.m_strName = ""
        End Try
        Try
            piReturn.strVal = strVal(iPart, iProp)
        Catch
            piReturn.strVal = ""
        End Try
        Try
            piReturn.numVal = numVal(iPart, iProp)
        Catch
            piReturn.numVal = 0
        End Try
        Try
            piReturn.nValFormat = nValFormat(iPart, iProp)
        Catch
            piReturn.nValFormat = VAL_FORMAT.GENERAL
        End Try
        Try
            piReturn.bIsDefault = bIsDefault(iPart, iProp)
        Catch ex As Exception
            piReturn.bIsDefault = False
        End Try
        Try
            piReturn.GUIDProp = guidProp(iProp)
        Catch
            piReturn.GUIDProp = EMPTY_GUID
        End Try
        ' Value 0 of a multi-value property lives in the Part row read above; values 1 to nValSum
        ' - 1 come from the Val table. Example: nValSum 3 copies values 1 and 2.
        piReturn.nMultiValClass = nMultiValClass(iProp)
        If piReturn.nMultiValClass <> MULTI_VAL_CLASS.SINGLE Then
            piReturn.nValSum = nValSum(iProp)
            For n As Integer = 1 To piReturn.nValSum - 1
                piReturn.numVal(n) = Me.numVal(iPart, iProp, n)
                piReturn.strVal(n) = Me.strVal(iPart, iProp, n)
                piReturn.nValFormat(n) = nValFormat(iPart, iProp, n)
            Next
        End If
        Return piReturn
    End Function

    ''' <summary>
    ''' Creates missing Type, Lang, Part and Val rows as needed. The unit class, variable and name
    ''' setters may clear the GUID, so guidProp is written after them and the item's own GUID is
    ''' what remains.
    ''' </summary>
    Public Overloads Sub SetItem(ByRef pi As PropItem)
        nUnitClass(pi.ID) = pi.m_nUnitClass
        nUnit(pi.ID) = pi.m_nUnit
        strCustomUnit(pi.ID) = pi.m_strCustomUnit
        strVariable(pi.ID) = pi.strVariable
        nPropFlags(pi.ID) = pi.m_nFlags
        strPropDesc(pi.ID) = pi.m_strLabel
        ' Language 0 means no name is stored, so no name row is created for an unset language.
        If pi.Lang <> 0 Then strName(pi.Lang, pi.ID) = pi.m_strName
        strVal(pi.iPart, pi.ID) = pi.strVal
        numVal(pi.iPart, pi.ID) = pi.numVal
        nValFormat(pi.iPart, pi.ID) = pi.nValFormat
        bIsDefault(pi.iPart, pi.ID) = pi.bIsDefault
        guidProp(pi.ID) = pi.GUIDProp
        nMultiValClass(pi.ID) = pi.nMultiValClass
        If pi.nMultiValClass <> MULTI_VAL_CLASS.SINGLE Then
            nValSum(pi.ID) = pi.nValSum
            For n As Integer = 1 To pi.nValSum - 1
                numVal(pi.iPart, pi.ID, n) = pi.numVal(n)
                strVal(pi.iPart, pi.ID, n) = pi.strVal(n)
                nValFormat(pi.iPart, pi.ID, n) = pi.nValFormat(n)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appending means taking the next free index, nPropSum, which keeps indices contiguous from 0.
    ''' </summary>
    Public Overloads Sub AddItem(ByRef pi As PropItem)
        pi.ID = nPropSum
        SetItem(pi)
    End Sub

    ''' <summary>
    ''' Builds a single-value property with a custom unit at the next free index and stores it at
    ''' once via SetItem, so nPropSum grows by one before the item is returned. A language of 0 is
    ''' replaced by the user interface language.
    ''' </summary>
    Public Function NewItem(Optional ByVal iPart As Integer = 0, Optional ByVal nLangID As Language = Nothing) As PropItem
        Dim pi As PropItem = New PropItem(nPropSum, 0, CType(0, Language))
        pi.UnitClass = UNIT_CLASS.CUSTOM
        pi.Unit = UNIT.custom
        pi.nMultiValClass = MULTI_VAL_CLASS.SINGLE
        pi.m_nFlags = PROP_FLAG.NONE
        If nLangID = 0 Then nLangID = LRS.Instance.Language
        pi.Lang = nLangID
        pi.iPart = iPart
        pi.nValFormat = VAL_FORMAT.GENERAL
        SetItem(pi)
        Return pi
    End Function

    ''' <summary>
    ''' Removes one property from all four tables and shifts every higher index down by one so
    ''' indices stay contiguous. Example: with 5 properties, removing ID 2 gives iProp 3 and
    ''' iMaxProp 4, and rows 3 and 4 become 2 and 3. iMaxProp is taken before deleting because
    ''' nPropSum drops afterwards.
    ''' </summary>
    Public Sub RemoveItem(ByVal pi As PropItem)
        Dim i As Integer
        Dim iProp As Integer = pi.ID + 1
        Dim iMaxProp As Integer = nPropSum - 1

        With pds.Type
            .FindByiProp(pi.ID).Delete()
            ' Renumbering runs upward, so the lower key is already free (deleted or moved) when a
            ' row takes it, and the iProp key never collides.
            For i = iProp To iMaxProp
                With .FindByiProp(i)
                    .iProp -= 1
                End With
            Next
            ' AcceptChanges after each table turns the deletions into real removals, so nPropSum,
            ' a raw row count, drops by one.
            .AcceptChanges()
        End With

        With pds.Lang
            ' Delete all rows with this property.
            .DefaultView.RowFilter = "iProp = " & pi.ID
            While .DefaultView.Count > 0
                .DefaultView.Delete(0)
            End While
            For i = iProp To iMaxProp
                .DefaultView.RowFilter = "iProp = " & i
                For Each dv As DataRowView In .DefaultView
                    With DirectCast(dv.Row, PropertyDataSet.LangRow)
                        .iProp -= 1
                    End With
                Next
            Next
            .AcceptChanges()
        End With

        With pds.Part
            .DefaultView.RowFilter = "iProp = " & pi.ID
            While .DefaultView.Count > 0
                .DefaultView.Delete(0)
            End While
            For i = iProp To iMaxProp
                .DefaultView.RowFilter = "iProp = " & i
                For Each dv As DataRowView In .DefaultView
                    With DirectCast(dv.Row, PropertyDataSet.PartRow)
                        .iProp -= 1
                    End With
                Next
            Next
            .AcceptChanges()
        End With

        With pds.Val
            .DefaultView.RowFilter = "iProp = " & pi.ID
            While .DefaultView.Count > 0
                .DefaultView.Delete(0)
            End While
            For i = iProp To iMaxProp
                .DefaultView.RowFilter = "iProp = " & i
                For Each dv As DataRowView In .DefaultView
                    With DirectCast(dv.Row, PropertyDataSet.ValRow)
                        .iProp -= 1
                    End With
                Next
            Next
            .AcceptChanges()
        End With
    End Sub
    ''' <summary>
    ''' Any exception is logged through SharedLogBase and Nothing is returned instead.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal iProp As Integer, ByVal iPart As Integer, ByVal nLangID As Language) As PropItem
        Get
            Try
                Return GetItem(iProp, iPart, nLangID)
            Catch ex As Exception
                SharedLogBase.Log(ex)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' FindPropGUID runs outside the guarded lookup, so an unknown GUID raises
    ''' GuidNotFoundException here rather than returning Nothing. The name is read in the user
    ''' interface language.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal guidProp As String, Optional ByVal iPart As Integer = 0) As PropItem
        Get
            Return Me.Item(FindPropGUID(guidProp), iPart, LRS.Instance.Language)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Single quotes are doubled so the GUID is a valid RowFilter string literal; an empty view
    ''' makes Item(0) throw, which becomes GuidNotFoundException. With duplicate GUIDs the first row
    ''' of the view wins.
    ''' </summary>
    Public Function FindPropGUID(ByVal guidProp As String) As Integer
        Try
            With pds.Type.DefaultView
                .RowFilter = "guidProp='" & Replace(guidProp, "'", "''") & "'"
                Return DirectCast(.Item(0).Row, PropertyDataSet.TypeRow).iProp
            End With
        Catch ex As Exception
            ' Bugfixing 5.3.070, no longer giving duplicate guid warnings for every item not found
            Throw New GuidNotFoundException(GUID_TYPE.MAIN_PROP, guidProp)
        End Try
    End Function

#Region " I_MultiLang-based functions; Should be removed when multilangs are removed "

    ' *** NAME-BASED ROUTINES
    Public Property strName(ByVal nLangID As Language, ByVal iProp As Integer, Optional ByVal bForceKeepGUID As Boolean = False) As String
        Get
            ' Throws when the property has no name in that language; callers such as GetItem and
            ' LNG_Item catch it.
            Return pds.Lang.FindByiPropiLangID(iProp, nLangID).strName
        End Get
        Set(ByVal Value As String)

            ' A missing name row is created; renaming a non-empty name to a different value clears
            ' the GUID unless bForceKeepGUID is set. Example: "Width" renamed to "Breite" clears
            ' it, while giving a first name to an unnamed property keeps it.
            Dim myrow As PropertyDataSet.LangRow = pds.Lang.FindByiPropiLangID(iProp, nLangID)
            If myrow Is Nothing Then
                myrow = pds.Lang.AddLangRow(iProp, nLangID, "")
            Else
                ' Renaming with empty language won't wipe out GUID.
                If ((Not bForceKeepGUID) AndAlso (myrow.strName.Length > 0)) And (Not myrow.strName = Value) Then
                    Me.guidProp(iProp) = EMPTY_GUID
                End If
            End If
            myrow.strName = Value
        End Set
    End Property

    Public Overloads Sub AddLang(ByVal nLangID As Language, ByVal iProp As Integer, ByRef strPropName As String)
        ' strPropName is ByRef, so a Nothing argument is also replaced by an empty string in the
        ' caller's variable.
        If strPropName Is Nothing Then strPropName = ""
        pds.Lang.AddLangRow(iProp, nLangID, strPropName)
    End Sub


    Public Function GetGUIDByName(ByVal strName As String) As String
        ' Find character type by name in the language class of user.
        ' Note that this procedure will not find custom aliases assigned by the user.

        With pds.Lang.DefaultView
            ' The name is searched in every language at once, and only several matches narrow the
            ' search to the user interface language. Example: a name found in three rows, one of
            ' them in the current language, resolves to that row; zero or several matches in the
            ' current language throw TooManyCharsException with the count.
            .RowFilter = "strName='" & Replace(strName, "'", "''") & "'"
            Dim p As PropertyDataSet.LangRow
            If .Count = 1 Then
                p = DirectCast(.Item(0).Row, PropertyDataSet.LangRow)
            ElseIf .Count < 1 Then
                Throw New UnknownCharException(strName)
            Else
                ' If we have more than one translation, check for current language.
                .RowFilter = "strName='" & Replace(strName, "'", "''") & "' AND iLangID=" & CInt(LRS.Instance.Language)
                If .Count = 1 Then
                    p = DirectCast(.Item(0).Row, PropertyDataSet.LangRow)
                Else
                    Throw New TooManyCharsException(strName & " {" & LRS.Instance.Language.ToString & "}=" & .Count)
                End If
            End If
            ' The matching name row gives the property index, whose Type row holds the GUID.
            Return pds.Type.FindByiProp(p.iProp).guidProp
        End With

    End Function
#End Region

#Region " Property Class System "
    ''' <summary>
    ''' Adds a Type row with fixed defaults and an empty GUID, both for new properties and for any
    ''' missing index reached through rowType.
    ''' </summary>
    Function NewTypeRow(iProp As Integer) As PropertyDataSet.TypeRow
        Return pds.Type.AddTypeRow(iProp, -1, -1, "", "", EMPTY_GUID, 1, 1, PROP_FLAG.NONE, "")
    End Function
    ''' <summary>
    ''' Any read or write through this helper creates the Type row if missing, so even reading an
    ''' unknown index adds a property.
    ''' </summary>
    Protected ReadOnly Property rowType(iProp As Integer) As PropertyDataSet.TypeRow
        Get
            Dim trReturn As PropertyDataSet.TypeRow = pds.Type.FindByiProp(iProp)
            If trReturn Is Nothing Then
                trReturn = NewTypeRow(iProp)
            End If
            Return trReturn
        End Get
    End Property

    ''' <summary>
    ''' Counts Type rows, so it equals the highest index plus one only while indices are contiguous,
    ''' which RemoveItem and the append methods keep.
    ''' </summary>
    Public ReadOnly Property nPropSum() As Integer
        Get
            Return pds.Type.Rows.Count
        End Get
    End Property

    Public ReadOnly Property nVarType(ByVal iProp As Integer) As VAR_TYPE
        Get
            ' The value data type is derived from the unit class through UnitMan.
            Return UnitMan.UnitClassDataType(nUnitClass(iProp))
        End Get
    End Property
    Public Property nUnitClass(ByVal iProp As Integer) As UNIT_CLASS
        Get
            Return rowType(iProp).nUnitClass
        End Get
        Set(ByVal Value As UNIT_CLASS)
            ' Changing a unit class that was already set (not NULL) to another value clears the
            ' GUID; setting the first unit class, or the same one again, keeps it.
            If (rowType(iProp).nUnitClass <> UNIT_CLASS.NULL) And (rowType(iProp).nUnitClass <> Value) Then
                guidProp(iProp) = EMPTY_GUID
            End If
            rowType(iProp).nUnitClass = Value
        End Set
    End Property
    Public Property nUnit(ByVal iProp As Integer) As UNIT
        Get
            Return rowType(iProp).nUnit
        End Get
        Set(ByVal Value As UNIT)
            rowType(iProp).nUnit = Value
        End Set
    End Property
    Public Property strCustomUnit(ByVal iProp As Integer) As String
        Get
            Return rowType(iProp).strCustomUnit
        End Get
        Set(ByVal Value As String)
            rowType(iProp).strCustomUnit = Value
        End Set
    End Property
    Public Property strVariable(ByVal iProp As Integer) As String
        Get
            Dim strReturn As String = rowType(iProp).strVariable
            Return strReturn
        End Get
        Set(ByVal Value As String)
            ' A zero product with a non-zero sum means exactly one of the old and new values is
            ' empty, i.e. the property switches between constant and variable, which clears the
            ' GUID. Example: "" to "L" clears it, "L" to "W" keeps it. A Nothing value fails on
            ' Length.
            If strVariable(iProp).Length * Value.Length = 0 _
              And Not (strVariable(iProp).Length + Value.Length = 0) Then
                guidProp(iProp) = EMPTY_GUID
            End If
            rowType(iProp).strVariable = Value
        End Set
    End Property
    Public ReadOnly Property bIsConst(ByVal iProp As Integer) As Boolean
        Get
            ' A property with no variable name counts as constant.
            Return strVariable(iProp).Length = 0
        End Get
    End Property

    Public Property guidProp(ByVal iProp As Integer) As String
        Get
            ' Any failure reading the row reads as the empty GUID.
            Try
                Return rowType(iProp).guidProp
            Catch ex As Exception
                Return EMPTY_GUID
            End Try
        End Get
        Set(ByVal value As String)
            rowType(iProp).guidProp = value
        End Set
    End Property
    Public Property nMultiValClass(ByVal iProp As Integer) As MULTI_VAL_CLASS
        Get
            Return rowType(iProp).nMultiValClass
        End Get
        Set(ByVal Value As MULTI_VAL_CLASS)
            rowType(iProp).nMultiValClass = Value
        End Set
    End Property

    Public Property nValSum(ByVal iProp As Integer) As Integer
        Get
            Return rowType(iProp).nValSum
        End Get
        Set(ByVal value As Integer)
            rowType(iProp).nValSum = value
        End Set
    End Property


    ' ********************* IMPLEMENTATION OF I_PARTPR *****************************

    ' *** PART-BASED ROUTINES
    Public ReadOnly Property nPartCount() As Integer
        Get
            ' Parts are counted on property 0 only, so parts that exist only on other properties
            ' are not counted.
            With pds.Part.DefaultView
                .RowFilter = "iProp=0"
                Return .Count
            End With
        End Get
    End Property
    Public ReadOnly Property nPropClass(ByVal iProp As Integer) As PROP_CLASS

        Get
            ' DISTINCT and INRANGE both map to MULTI_VARIABLE, single values split on bIsConst,
            ' and an unknown class throws NotSupportedException.
            Select Case nMultiValClass(iProp)
                Case MULTI_VAL_CLASS.NULL
                    Return PROP_CLASS.NULL
                Case MULTI_VAL_CLASS.SINGLE
                    If bIsConst(iProp) Then
                        Return PROP_CLASS.SINGLE_STATIC_VALUE
                    Else
                        Return PROP_CLASS.SINGLE_VARIABLE
                    End If
                Case MULTI_VAL_CLASS.DISTINCT, MULTI_VAL_CLASS.INRANGE
                    Return PROP_CLASS.MULTI_VARIABLE
                Case Else
                    Throw New System.NotSupportedException("mval=" & nMultiValClass(iProp).ToString)
            End Select
        End Get
    End Property
    Public Property nPropFlags(ByVal iProp As Integer) As PROP_FLAG
        Get
            Return rowType(iProp).nFlags
        End Get
        Set(ByVal Value As PROP_FLAG)
            rowType(iProp).nFlags = Value
        End Set
    End Property
    Public Property strPropDesc(ByVal iProp As Integer) As String
        Get
            Return rowType(iProp).strDesc
        End Get
        Set(ByVal Value As String)
            rowType(iProp).strDesc = Value
        End Set
    End Property

    ' *** PART/VALUE-BASED ROUTINES
    Protected ReadOnly Property rowPart(ByVal iPart As Integer, ByVal iProp As Integer) As PropertyDataSet.PartRow
        Get
            ' Creates a Part row with zero, an empty string, GENERAL format and no default flag
            ' when missing; the setters use it so writes never fail on a missing part.
            Dim prReturn As PropertyDataSet.PartRow = pds.Part.FindByiPropiPart(iProp, iPart)
            If prReturn Is Nothing Then
                prReturn = pds.Part.AddPartRow(iProp, iPart, 0, "", VAL_FORMAT.GENERAL, False)
            End If
            Return prReturn
        End Get
    End Property

    Public Property strVal(ByVal iPart As Integer, ByVal iProp As Integer) As String
        Get
            ' Unlike the setter, the getter creates no row; a missing Part row throws, which
            ' GetItem and the three-argument getters catch.
            Return pds.Part.FindByiPropiPart(iProp, iPart).strVal
        End Get
        Set(ByVal Value As String)
            rowPart(iPart, iProp).strVal = Value
        End Set
    End Property

    Public Property numVal(ByVal iPart As Integer, ByVal iProp As Integer) As Double
        Get
            Return pds.Part.FindByiPropiPart(iProp, iPart).numVal
        End Get
        Set(ByVal Value As Double)
            rowPart(iPart, iProp).numVal = Value
        End Set
    End Property

    Public Property nValFormat(ByVal iPart As Integer, ByVal iProp As Integer) As VAL_FORMAT
        Get
            Return pds.Part.FindByiPropiPart(iProp, iPart).nValFormat
        End Get
        Set(ByVal Value As VAL_FORMAT)
            rowPart(iPart, iProp).nValFormat = Value
        End Set
    End Property

    ' *** PROPERTY-BASED ROUTINES
    Public Property bIsDefault(ByVal iPart As Integer, ByVal iProp As Integer) As Boolean
        Get
            Return pds.Part.FindByiPropiPart(iProp, iPart).bIsDef
        End Get
        Set(ByVal Value As Boolean)
            rowPart(iPart, iProp).bIsDef = Value
        End Set
    End Property

    Public Sub AddPart(ByVal iPart As Integer, ByVal iProp As Integer, ByVal numVal As Double, ByVal strVal As String, Optional ByVal nValFormat As VAL_FORMAT = VAL_FORMAT.GENERAL, Optional ByVal bIsDefault As Boolean = False)
        ' Adds a row without checking for an existing one; updates of existing parts go through
        ' the setters.
        pds.Part.AddPartRow(iProp, iPart, numVal, strVal, nValFormat, bIsDefault)
    End Sub

    ' *********************************MULTI-VALUE TYPES**********************************
    Protected ReadOnly Property rowVal(ByVal iPart As Integer, ByVal iProp As Integer, ByVal iVal As Integer) As PropertyDataSet.ValRow
        Get
            ' Index 0 is the Part row itself, so Val rows hold only indices 1 and up; the
            ' accessors route 0 to rowPart before reaching here.
            If iVal <= 0 Then Throw New ArgumentException("iVal=0")
            Dim vrReturn As PropertyDataSet.ValRow = pds.Val.FindByiPropiPartiVal(iProp, iPart, iVal)
            If vrReturn Is Nothing Then
                vrReturn = pds.Val.AddValRow(iProp, iPart, iVal, 0D, "", VAL_FORMAT.GENERAL)
            End If
            Return vrReturn
        End Get
    End Property
    Public Property strVal(ByVal iPart As Integer, ByVal iProp As Integer, ByVal iVal As Integer) As String
        Get
            Try
                ' iVal 0 is read from the Part row; a missing row at either level reads as ""
                ' instead of throwing.
                If iVal = 0 Then
                    Return strVal(iPart, iProp)
                End If
                Return pds.Val.FindByiPropiPartiVal(iProp, iPart, iVal).strVal
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string.
            If Value Is Nothing Then Value = ""
            If iVal = 0 Then
                rowPart(iPart, iProp).strVal = Value
            Else
                rowVal(iPart, iProp, iVal).strVal = Value
            End If
        End Set
    End Property
    Public Property numVal(ByVal iPart As Integer, ByVal iProp As Integer, ByVal iVal As Integer) As Double
        Get
            Try
                If iVal = 0 Then
                    Return numVal(iPart, iProp)
                End If
                Return pds.Val.FindByiPropiPartiVal(iProp, iPart, iVal).numVal
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Double)
            If iVal = 0 Then
                rowPart(iPart, iProp).numVal = Value
            Else
                rowVal(iPart, iProp, iVal).numVal = Value
            End If
        End Set
    End Property
    Public Property nValFormat(ByVal iPart As Integer, ByVal iProp As Integer, ByVal iVal As Integer) As VAL_FORMAT
        Get
            Try
                If iVal = 0 Then
                    Return nValFormat(iPart, iProp)
                End If
                Return pds.Val.FindByiPropiPartiVal(iProp, iPart, iVal).nValFormat
            Catch ex As Exception
                Return VAL_FORMAT.GENERAL
            End Try
        End Get
        Set(ByVal Value As VAL_FORMAT)
            If iVal = 0 Then
                rowPart(iPart, iProp).nValFormat = Value
            Else
                rowVal(iPart, iProp, iVal).nValFormat = Value
            End If
        End Set
    End Property
    Public Overloads Sub AddVal(ByVal iPart As Integer, ByVal iProp As Integer, ByVal iVal As Integer, ByVal numVal As Double, ByVal strVal As String, Optional ByVal nValFormat As VAL_FORMAT = VAL_FORMAT.GENERAL, Optional ByVal bIsDefault As Boolean = False)
        ' Index 0 goes to the Part table and others to Val; bIsDefault is kept only for index 0
        ' since AddValRow takes no default flag.
        If iVal = 0 Then
            AddPart(iPart, iProp, numVal, strVal, nValFormat, bIsDefault)
        Else
            pds.Val.AddValRow(iProp, iPart, iVal, numVal, strVal, nValFormat)
        End If
    End Sub

#End Region

#Region " I_SMAPPropArray implementation "

    Public Overloads Sub Add(ByVal value As I_SMAPProperty) Implements I_SMAPPropArray.Add
        ' Only three property classes can be added; the symbol classes and others throw
        ' NotSupportedException.
        Select Case DirectCast(value, I_Property).SmapType
            Case PROP_CLASS.SINGLE_STATIC_VALUE, PROP_CLASS.MULTI_VARIABLE, PROP_CLASS.SINGLE_VARIABLE
                ' rowType at index nPropSum creates a new Type row at the end. Columns are set on
                ' the row directly, bypassing the GUID-clearing setters, and "#" placeholders for
                ' variable and custom unit are stored as empty strings.
                With Me.rowType(Me.nPropSum)
                    .nUnitClass = DirectCast(value, I_Property).UnitClass
                    .nUnit = value.Unit
                    .strVariable = value.Variable
                    If .strVariable = "#" Then .strVariable = ""
                    .strCustomUnit = value.CustomUnit
                    If .strCustomUnit = "#" Then .strCustomUnit = ""
                    .guidProp = DirectCast(value, I_Property).GUIDProp
                    ' MULTI_VARIABLE is stored as DISTINCT; the other two accepted classes are
                    ' stored as SINGLE.
                    .nMultiValClass = IIf(DirectCast(value, I_Property).SmapType = PROP_CLASS.MULTI_VARIABLE, MULTI_VAL_CLASS.DISTINCT, MULTI_VAL_CLASS.SINGLE)
                    .nFlags = value.Flags
                    .strDesc = value.Label

                    ' Find smap prop def from database. If not found, use the given value.
                    Dim defItem As I_Property = DBCache.Properties(DBCache.Properties.Find(value))
                    If defItem Is Nothing Then defItem = value


                    ' Names are read by switching the source's language in turn; a language it
                    ' cannot switch to is skipped silently, and its language is reset to the user
                    ' interface language afterwards because the loop changed it.
                    For Each nLangID As Language In Settings.SupportedLanguages
                        Try
                            DirectCast(defItem, I_MultiLang).Lang = nLangID
                            Me.strName(nLangID, .iProp) = defItem.Name
                        Catch ex As Exception
                        End Try
                    Next nLangID
                    DirectCast(defItem, I_MultiLang).Lang = LRS.Instance.Language
                End With
            Case Else
                Throw New NotSupportedException
        End Select
    End Sub
    Public Overloads Sub Clear()
        ' Clears both the base class state and every table of the dataset.
        MyBase.Clear()
        pds.Clear()
    End Sub
    Public Overloads Sub Delete(ByVal id_cat As Integer, ByVal id_prop As Integer) Implements I_SMAPPropArray.Delete
        Throw New NotImplementedException
    End Sub
    Public Overloads Function getNew() As I_SMAPProperty Implements I_SMAPPropArray.getNew
        Dim SPD As New SMAPPropDef
        ' The Type row is created now so the next getNew or append gets the following index.
        SPD.ID = nPropSum ' set temporary id for external use
        NewTypeRow(SPD.ID)
        Return SPD
    End Function

    Public ReadOnly Property LNG_Item(ByVal id_cat As Integer, ByVal id_prop As Integer, ByVal DefLng As Language) As I_SMAPProperty
        Get
            ' Builds the reverse of Add, so an empty variable becomes "#". Names of each supported
            ' language go into LangStr under "NAME@" plus the numeric language ID, e.g. "NAME@3"
            ' for ID 3; the default language sets Name and Lang and must have a non-empty name,
            ' otherwise NoDefaultLangDataException is thrown.
            Dim SPD As New SMAPPropDef
            Dim str As String, id_lang As Language
            With rowType(id_prop)
                SPD.ID = .iProp
                SPD.id_cat = id_cat

                SPD.UnitClass = .nUnitClass
                SPD.Unit = .nUnit
                SPD.Variable = IIf(.strVariable.Trim = "", "#", .strVariable)

                SPD.Flags = (.nFlags)
                SPD.Label = .strDesc
                ' NULL is treated as single, while INRANGE, accepted elsewhere, throws here.
                Select Case rowType(id_prop).nMultiValClass
                    Case MULTI_VAL_CLASS.NULL, MULTI_VAL_CLASS.SINGLE
                        SPD.SmapType = IIf(strVariable(id_prop) = "", PROP_CLASS.SINGLE_STATIC_VALUE, PROP_CLASS.SINGLE_VARIABLE)
                    Case MULTI_VAL_CLASS.DISTINCT
                        SPD.SmapType = PROP_CLASS.MULTI_VARIABLE
                    Case Else
                        Throw New NotSupportedException("multival=" & DirectCast(.nMultiValClass, MULTI_VAL_CLASS).ToString)
                End Select
                SPD.CustomUnit = .strCustomUnit
                SPD.GUIDProp = .guidProp


                For Each id_lang In Settings.SupportedLanguages
                    Try
                        str = strName(id_lang, id_prop)
                        str = str.Trim
                    Catch
                        str = ""
                    End Try

                    If str <> "" Then
                        SPD.LangStr.Add("NAME@" & CInt(id_lang), str)
                        If id_lang = DefLng Then
                            SPD.Name = str
                            SPD.Lang = id_lang
                        End If
                    Else
                        If id_lang = DefLng Then Throw New NoDefaultLangDataException
                    End If
                Next id_lang
            End With
            Return SPD
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal id_cat As Integer, ByVal id_prop As Integer) As I_SMAPProperty Implements I_SMAPPropArray.Item
        Get
            ' Uses the configured default language, so a property without a name in it throws
            ' NoDefaultLangDataException.
            Return LNG_Item(id_cat, id_prop, Settings.DefaultLanguage)
        End Get
    End Property
#End Region

#Region " I_ValArray implementation "

    Public Overloads Sub AddVal(ByVal value As I_Value) Implements I_ValArray.Add
        ' Values from I_ValArray always go to part 0 and are never marked default.
        AddPart(0, value.ID_Prop, value.NumVal, value.StrVal, value.ValFormat, False)
    End Sub
    Public Overloads Sub ClearVals() Implements I_ValArray.Clear
        ' Removes every Part row of every property; Val rows are left as they are.
        pds.Part.Clear()
    End Sub
    Public Overloads Sub Delete(ByVal id_prop As Integer) Implements I_ValArray.Delete
        ' Removes only part 0 of the property; a missing row throws.
        pds.Part.FindByiPropiPart(id_prop, 0).Delete()
    End Sub
    Public Overloads Function getNewVal() As I_Value Implements I_ValArray.getNew
        Dim val As New ValueDef
        Return val
    End Function

    Private ReadOnly Property ValItem(ByVal id_prop As Integer) As I_Value Implements I_ValArray.Item
        Get
            ' Reads the part selected by Var; for DISTINCT properties the second number comes from
            ' value index 1 in the Val table.
            Dim val As New ValueDef
            With val
                .ID_Prop = id_prop
                .ID_Doc = -1
                ' *** value
                .StrVal = strVal(Var, id_prop)
                .NumVal = numVal(Var, id_prop)
                If nMultiValClass(id_prop) = MULTI_VAL_CLASS.DISTINCT Then
                    .NumVal(1) = numVal(Var, id_prop, 1)
                End If
                .ValFormat = nValFormat(Var, id_prop)
                .Default = bIsDefault(Var, id_prop)
            End With
            Return val
        End Get
    End Property


#End Region

    Public Overloads Sub ReadFile(ByVal strPath As String)
        ' The path is resolved through FileServer.GetDataPath, and reading and writing are done by
        ' CADMan.
        CADMan.ReadAllProps(Me, FileServer.GetDataPath(strPath), True)
    End Sub
    Public Overloads Sub WriteFile(ByVal strPath As String, Optional ByVal bOverWrite As Boolean = False)
        CADMan.WriteAllProps(FileServer.GetDataPath(strPath), Me, bOverWrite, False)
    End Sub
    Public Overloads Function PropItemArray(Optional ByVal iPart As Integer = 0) As PropItem()
        ' A part index at or beyond nPartCount yields an empty array, but part 0 is always built,
        ' even in a document without parts. Example: with 3 parts, iPart 3 returns empty and iPart
        ' 2 returns one item per property, named in AnyLang.
        If iPart > 0 And iPart >= Me.nPartCount Then Return New PropItem() {}
        Dim aProp(nPropSum - 1) As PropItem
        For n As Integer = 0 To nPropSum - 1
            aProp(n) = Me.GetItem(n, iPart, Me.AnyLang)
        Next
        Return aProp
    End Function
End Class
