Imports AlleVia.Common, SMAP6.Base

''' <summary>
''' Property man class. Serves as a main interface to access and modify document properties in length.
''' <para>Property manager takes care of both documents properties and values as well as map 1 to 1 filer data class PropValTwin.</para>
''' <remarks>
''' Property Manager class is actually a little wrapper for both PropsDict and ValsDict collections.
''' Main reason for this is that most times usually you need temporary modifiable description of properties of a given document that will be later applied to the document.
''' </remarks> 
''' <seealso cref="PropsDict"/>
''' <seealso cref="ValsDict"/>
''' <seealso cref="PropValTwin"/>
''' </summary>
Public Class PropMan : Inherits SharedLogBase : Implements I_PropMan
    ''' <summary>
    ''' Solid Edge document properties (defined opposite to DB stores)
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared SolidEdgeProps As CAD_ID() = {CAD_ID.ITEM, CAD_ID.ITEMREV, CAD_ID.ITEMTITLE, CAD_ID.ITEMSECTION}

    Friend Event PropValChange(ByVal id_prop As Integer)

    ''' <summary>
    ''' Solid Edge document properties (defined opposite to DB stores)
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared SolidEdgeCount As Integer = SolidEdgeProps.Length

    Friend WithEvents pd As PropsDict

    ''' <summary>
    ''' Static PropDict of all file properties defined in DB
    ''' </summary>
    Public Shared StdProps As FILE_ID() = {FILE_ID.FILENAME, FILE_ID.FILENAMEEXT, FILE_ID.FILEPATH, _
                                                FILE_ID.FILESHORTNAME, FILE_ID.FILEDN, FILE_ID.FILEDT, FILE_ID.FILEMASS, FILE_ID.TEMPLATENAME}

    ''' <summary>
    ''' Shared initializers run in textual order, so StdProps must stay declared above this line
    ''' or the count reads an unset array.
    ''' </summary>
    Public Shared StdCount As Integer = StdProps.Length

    ''' <summary>
    ''' True when this instance owns pd. The constructors that take a caller's PropsDict clear
    ''' it, and Unbind does nothing while it is True.
    ''' </summary>
    Friend _localPD As Boolean = True

    Public Sub New()
        pd = New PropsDict
        ' The handler keeps value keys in step when a definition's id changes, for example on
        ' Synchronize.
        AddHandler pd.ID_Prop_Changed, AddressOf On_ID_PropChange
        vd = New ValsDict()
    End Sub

    ''' <summary>
    ''' Constructor which initializes a property manager with a given property definition dictionary
    ''' <para>Value dictionary won't be bound to the dofument</para>
    ''' </summary>
    Public Sub New(ByRef pd As PropsDict)
        ' The caller's dictionary is used as is, so definitions added here show up there, and
        ' id changes raised there rekey the values here.
        Me.pd = pd
        AddHandler pd.ID_Prop_Changed, AddressOf On_ID_PropChange
        vd = New ValsDict()
        _localPD = False
    End Sub

    ''' <summary>
    ''' Constructor which initializes a property manager with a given property and value dictionaries.
    ''' <para>Value dictionary won't be bound to the dofument</para>
    ''' </summary>
    Public Sub New(ByRef pd As PropsDict, ByRef vd As ValsDict)
        Me.pd = pd
        AddHandler pd.ID_Prop_Changed, AddressOf On_ID_PropChange
        ' Both dictionaries come from the caller. Values added or removed here act on the
        ' caller's ValsDict.
        Me.vd = vd
        _localPD = False
    End Sub

    ''' <summary>
    ''' Adds a given value to the map. NOTE same as I_PropMan.Add
    ''' </summary>
    Public Sub Add(ByVal val As Base.I_Value) Implements Base.I_PropMan.Add
        vd.Add(val)
    End Sub

    ''' <summary>
    ''' Adds a given value and its PropDef to the map.
    ''' </summary>
    Public Sub Add(ByVal prop As Base.I_Property, ByVal val As Base.I_Value)
        ' The definition is added before the value, so the value's id can already be resolved
        ' through pd.
        pd.Add(prop)
        vd.Add(val)
    End Sub

    Friend Sub Add(ByVal id_doc As Integer, ByVal id_prop As Integer, _
                   ByVal numval As Double, ByVal strval As String, _
                   ByVal valfor As VAL_FORMAT) Implements Base.I_PropMan.Add
        Dim v As ValueDef
        ' There is at most one value per property id. A second call overwrites that value in
        ' place and keeps its original ID_Doc.
        If Not vd.Contains(id_prop) Then
            ' adding new Value
            v = vd.getNew()
            v.ID_Doc = id_doc
            v.ID_Prop = id_prop
            v.NumVal = numval
            v.StrVal = strval
            v.ValFormat = valfor
            vd.Add(v)
        Else
            ' modifying existing Value
            v = vd.Item(id_prop)
            v.StrVal = strval
            v.NumVal = numval
            v.ValFormat = valfor
        End If
    End Sub

    ''' <summary>
    ''' Adds a given range value to the map
    ''' </summary>
    Friend Sub Add(ByVal id_doc As Integer, ByVal id_prop As Integer, _
                   ByVal minVal As Double, ByVal maxVal As Double, ByVal strval As String) Implements Base.I_PropMan.Add
        Dim v As ValueDef
        If Not vd.Contains(id_prop) Then
            ' adding new Value
            v = vd.getNew()
            v.ID_Doc = id_doc
            v.ID_Prop = id_prop
            ' A range keeps its minimum in NumVal(0) and its maximum in NumVal(1). The format
            ' is always forced to RANGE, even when a value already exists.
            v.NumVal(0) = minVal
            v.NumVal(1) = maxVal
            v.StrVal = strval
            v.ValFormat = VAL_FORMAT.RANGE
            vd.Add(v)
        Else
            ' modifying existing Value
            v = vd.Item(id_prop)
            v.NumVal(0) = minVal
            v.NumVal(1) = maxVal
            v.StrVal = strval
            v.ValFormat = VAL_FORMAT.RANGE
        End If
    End Sub

    ''' <summary>
    ''' Property value
    ''' </summary>
    ''' <value>Value definition of the given property.</value>
    Default Public Overridable ReadOnly Property Item(ByVal prop As I_Property) As ValueDef
        Get
            Return vd.Item(prop.ID)
        End Get
    End Property

    ''' <summary>
    ''' Property value
    ''' </summary>
    ''' <value>Value definition of the given property.</value>
    Default Public Overridable ReadOnly Property Item(ByVal id_prop As Integer) As ValueDef
        Get
            Return vd.Item(id_prop)
        End Get
    End Property

    Public Function GetValue(ByVal id_prop As Integer) As I_Value Implements I_PropMan.GetValue
        Return Item(id_prop)
    End Function

    ''' <summary>
    ''' Checks if a given object and its value are in this property set
    ''' </summary>
    Public Function Has(ByVal prop As PropDef) As Boolean
        Return vd.Contains(prop.ID)
    End Function

    Public Function Has(ByVal ID_prop As Integer) As Boolean
        Return vd.Contains(ID_prop)
    End Function

    Public Function HasCustom(ByVal Name As String) As Boolean
        Dim Prop As I_Property = Nothing
        ' Lookup order: unsaved local definitions in pd first, then DBCache. A local
        ' definition shadows a stored one with the same name. A result of 0 is treated as not
        ' found.
        Dim i As Integer = pd.FindCustom(Name)
        If i <> 0 Then Prop = pd(i)

        If Prop Is Nothing Then
            i = DBCache.Properties.FindCustom(Name)
            If i <> 0 Then Prop = DBCache.Properties(i)
        End If

        If Prop Is Nothing Then Return False

        ' True only when a definition exists and this manager holds a value for its id.
        If Has(Prop.ID) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The values are Empty = -1, HasValue = 0 and HasDef = 1.
    ''' </summary>
    Public Enum HAS_CUSTOM
        Empty = -1
        HasValue
        HasDef
    End Enum

    Public Function HasCustom(ByVal Name As String, ByRef ID As Integer) As HAS_CUSTOM
        Dim Prop As I_Property = Nothing
        Dim i As Integer = pd.FindCustom(Name)
        If i <> 0 Then Prop = pd(i)

        If Prop Is Nothing Then
            i = DBCache.Properties.FindCustom(Name)
            If i <> 0 Then Prop = DBCache.Properties(i)
        End If

        If Prop Is Nothing Then Return HAS_CUSTOM.Empty

        ' ID is written only when a definition is found. On Empty the caller's ID is left
        ' unchanged.
        ID = Prop.ID
        If Has(Prop.ID) Then
            Return HAS_CUSTOM.HasValue
        Else
            Return HAS_CUSTOM.HasDef
        End If
    End Function

    ''' <summary>
    ''' Deletes custom property values
    ''' </summary>
    ''' <param name="Name">Custom property name</param>
    ''' <returns>True if the property value is deleted. False if the property or its value does not exist</returns>
    Public Function DeleteCustom(ByVal Name As String) As Boolean
        Dim Prop As I_Property = Nothing
        Dim i As Integer = pd.FindCustom(Name)
        If i <> 0 Then Prop = pd(i)

        If Prop Is Nothing Then
            i = DBCache.Properties.FindCustom(Name)
            If i <> 0 Then Prop = DBCache.Properties(i)
        End If

        If Prop Is Nothing Then
            Return False
        End If

        ' Only the value is removed. The definition stays in pd or DBCache.
        If Has(Prop.ID) Then
            RemoveVal(Prop.ID)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Number of custom properties in the document (with a value actually set)
    ''' </summary>
    Public ReadOnly Property CustomCount() As Integer
        Get
            Dim res As Integer = 0
            ' Counts through the PropValTwin enumeration, so each value's class comes from its
            ' definition lookup.
            For Each P As PropValTwin In Me
                If P.SmapTyp = PROP_CLASS.CUSTOM Then res += 1
            Next
            Return res
        End Get
    End Property

    Public Shared ReadOnly Property CadPropsByCad(ByVal ct As CAD_TYPE) As CAD_ID()
        Get
            Select Case ct
                Case CAD_TYPE.SolidEdge
                    Return SolidEdgeProps
                ' Inventor parts currently map no CAD properties. CadCountByCad must return
                ' the same length as this array for each CAD type.
                Case CAD_TYPE.InvPart
                    Return New CAD_ID() {}
                Case Else
                    Return New CAD_ID() {}
            End Select
        End Get
    End Property

    Public Shared ReadOnly Property CadCountByCad(ByVal ct As CAD_TYPE) As Integer
        Get
            Select Case ct
                Case CAD_TYPE.SolidEdge
                    Return SolidEdgeCount
                Case CAD_TYPE.InvPart
                    Return 0
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Properties that can be mapped from Cad properties
    ''' </summary>
    Public Shared ReadOnly Property CadProps() As CAD_ID()
        Get
            ' Depends on the CAD type that is active when the property is read, so the result
            ' can change between calls.
            Return CadPropsByCad(Base.Cad.CadServer.CADMan.nCadType)
        End Get
    End Property

    Public Shared ReadOnly Property CadCount() As Integer
        Get
            Return CadPropsByCad(Base.Cad.CadServer.CADMan.nCadType).Length
        End Get
    End Property


    ''' <summary>
    ''' Get I_Property object for FileID
    ''' </summary>
    Public Shared Function FileIDToProp(ByVal fid As FILE_ID) As I_Property
        ' File ids are offsets from FileStartPos. For example, with FileStartPos 10 and a fid
        ' of 2, item 12 is returned.
        Return Cache.StdProperties.Item(Cache.StdProperties.FileStartPos + fid)
    End Function

    ''' <summary>
    ''' Get I_Property object for CadID
    ''' </summary>
    Public Shared Function CadIDToProp(ByVal cid As CAD_ID) As I_Property
        Return Cache.StdProperties.Item(Cache.StdProperties.CadID(cid))
    End Function

    ''' <summary>
    ''' Retrieves the property definition given its ID
    ''' </summary>
    Public Function GetPropDef(ByVal id_prop As Integer) As I_Property
        ' Positive ids up to VirtualStartPos + 6 come from the standard cache, and negative
        ' ids found in pd come from pd. All others, including 0 and negative ids missing from
        ' pd, go to DBCache. For example, with VirtualStartPos 20, id 26 is standard and id 27
        ' goes to DBCache.
        If id_prop > 0 And id_prop <= Cache.StdProperties.VirtualStartPos + 7 - 1 Then
            Return Cache.StdProperties.Item(id_prop)
        ElseIf id_prop < 0 And pd.Item(id_prop) IsNot Nothing Then
            Return pd.Item(id_prop)
        Else
            Return DBCache.Properties(id_prop)
        End If
    End Function

    Public Shared Function GetPropCadType(ByVal cid As Base.CAD_ID) As CAD_TYPE
        ' This list must stay in step with SolidEdgeProps. Any CAD id not listed throws
        ' ArgumentException.
        Select Case cid
            Case Base.CAD_ID.NO_CAD_ID
                Return CAD_TYPE.NONE
            Case Base.CAD_ID.ITEM, Base.CAD_ID.ITEMREV, _
                    Base.CAD_ID.ITEMTITLE, Base.CAD_ID.ITEMSECTION
                Return CAD_TYPE.SolidEdge
            Case Else
                Throw New ArgumentException("unknown cad prop id=" & cid.ToString)
        End Select
    End Function

    ''' <summary>
    ''' Adds a new standart property value to the dictionaries
    ''' </summary>
    Public Sub NewStd(ByVal fid As FILE_ID, ByVal val As String)
        ' PropValChange is raised only when an existing value changes. A newly added value
        ' raises no event.
        If Has(fid) Then
            Item(fid).StrVal = val
            RaiseEvent PropValChange(fid)
        Else
            Dim new_prop_val As I_Value = New ValueDef(val, fid)
            ' New values start with ID_Doc 0.
            new_prop_val.ID_Doc = 0

            Add(new_prop_val)
        End If
    End Sub

    ''' <summary>
    ''' Adds a new CAD property value to the dictionaries
    ''' </summary>
    Public Sub NewCad(ByVal cid As CAD_ID, ByVal val As String)
        ' CAD ids are first mapped to property ids, so Has and Item work on the mapped id, not
        ' on the enum value.
        Dim id As Integer = Cache.StdProperties.CadID(cid)
        If Has(id) Then
            Item(id).StrVal = val
            RaiseEvent PropValChange(id)
        Else
            Dim new_prop_val As I_Value = New ValueDef(val, id)
            new_prop_val.ID_Doc = 0

            Add(new_prop_val)
        End If
    End Sub

    ''' <summary>
    ''' Adds a new custom property value to the dictionaries. If no such property exists then it will be created.
    ''' <para>This function ensures that no two or more custom property definitions could be created with the same name.</para>
    ''' </summary>
    Public Sub NewCustom(ByVal name As String, ByVal val As String)
        Dim ID As Integer
        ' HasCustom searches both pd and DBCache before anything is created. This search is
        ' what keeps a name from getting a second definition.
        Dim state As HAS_CUSTOM = HasCustom(name, ID)
        Select Case state
            Case HAS_CUSTOM.HasValue
                Custom(name) = val
                RaiseEvent PropValChange(ID)
            Case Else
                Dim p As I_Property
                If state = HAS_CUSTOM.Empty Then
                    ' create new prop
                    p = pd.getNew
                    p.Name = name
                    p.SmapType = PROP_CLASS.CUSTOM
                    pd.Add(p)
                Else
                    ' get existing from dictionary or DB
                    p = GetPropDef(ID)
                End If

                ' create val
                Dim v As I_Value = New ValueDef(val, p.ID)
                v.ID_Doc = 0
                Add(v)
        End Select
    End Sub

#Region "get set"

    ''' <summary>
    ''' FileID property value. If no such value is defined for the PropMan instance then will raise KeyNotFoundException
    ''' </summary>
    Public Property [Std](ByVal fid As FILE_ID) As String
        Get
            Return vd.Item(FileIDToProp(fid).ID).StrVal
        End Get
        Set(ByVal Value As String)
            ' A missing value is created through NewStd, and no event is raised on creation.
            Dim id_prop As Integer = FileIDToProp(fid).ID
            If vd.Contains(id_prop) Then
                vd.Item(id_prop).StrVal = Value
                RaiseEvent PropValChange(id_prop)
            Else
                NewStd(fid, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' CADID property value. If no such value is defined for the PropMan instance then will raise KeyNotFoundException
    ''' </summary>
    Public Property [Cad](ByVal cid As CAD_ID) As String
        Get
            Return vd.Item(CadIDToProp(cid).ID).StrVal
        End Get
        Set(ByVal Value As String)
            Dim id_prop As Integer = CadIDToProp(cid).ID
            If vd.Contains(id_prop) Then
                vd.Item(id_prop).StrVal = Value
                ' Raises the event with the same id as id_prop.
                RaiseEvent PropValChange(CadIDToProp(cid).ID)
            Else
                NewCad(cid, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any FileID or CADID property value
    ''' </summary>
    Public Property File(ByVal pc As PROP_CLASS, ByVal id As Integer) As String
        Get
            Select Case pc
                Case PROP_CLASS.STD
                    ' id is taken as a FILE_ID or CAD_ID enum value, not as a property id.
                    Return [Std](id)
                Case PROP_CLASS.CAD
                    Return [Cad](id)
                Case Else
                    Throw New NotSupportedException
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case pc
                Case PROP_CLASS.STD
                    [Std](id) = Value
                Case PROP_CLASS.CAD
                    [Cad](id) = Value
                Case Else
                    Throw New NotSupportedException
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Custom property value. If no such value is defined for the PropMan instance then will raise ArgumentException
    ''' </summary>
    Public Property [Custom](ByVal name As String) As String
        Get
            Dim ID As Integer
            If HasCustom(name, ID) = HAS_CUSTOM.HasValue Then
                Return vd.Item(ID).StrVal
            Else
                Throw New ArgumentException("No such custom property [" & name & "] ")
            End If
        End Get
        Set(ByVal Value As String)
            ' For a new name, NewCustom already stores the value. The lookup below then writes
            ' the same value again and raises PropValChange.
            If Not HasCustom(name) Then
                NewCustom(name, Value)
            End If

            ' Now property definition must exist
            Dim ID As Integer
            If HasCustom(name, ID) = HAS_CUSTOM.HasValue Then
                vd.Item(ID).StrVal = Value
                RaiseEvent PropValChange(ID)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Virtual property value. If no such value is defined for the PropMan instance then will raise KeyNotFoundException
    ''' </summary>
    Public Property [Virtual](ByVal vid As VIRTUAL_ID) As String
        Get
            ' A virtual id is VirtualStartPos plus the enum value. For example,
            ' VirtualStartPos 20 and vid 3 give 23.
            Return vd.Item(Cache.StdProperties.VirtualStartPos + vid).StrVal
        End Get
        Set(ByVal Value As String)
            ' Unlike the other setters, this one never raises PropValChange.
            Dim id_prop As Integer = Cache.StdProperties.VirtualStartPos + vid
            If Not Has(id_prop) Then
                Add(New ValueDef(Value, id_prop))
            Else
                vd.Item(id_prop).StrVal = Value
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Removes a prop value from the dict.
    ''' </summary>
    Public Sub RemoveVal(ByVal id_prop As Integer)
        ' Only the value is deleted. Its definition stays in pd.
        vd.Delete(id_prop)
    End Sub

    ''' <summary>
    ''' Clear out all the data in the dictionaries.
    ''' </summary>
    Public Sub Clear()
        ' Only values are cleared. Definitions in pd are kept.
        vd.Clear()
    End Sub

    Public Sub ClearCustom()
        ' Ids are collected first and removed afterwards, so vd is not changed while it is
        ' being enumerated. Custom names rejected by IsReportableProp keep their values.
        Dim list As New Collection
        For Each P As PropValTwin In Me
            If P.SmapTyp = PROP_CLASS.CUSTOM And Document.IsReportableProp(P.Name) Then
                list.Add(P.Id_prop)
            End If
        Next
        For Each Id_prop As Integer In list
            RemoveVal(Id_prop)
        Next
    End Sub

    ''' <summary>
    ''' Makes the PropMan controlled objects like this.Pd, this.Vd 
    ''' unbounded from a document and unsynchronizable to smapDB.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Unbind()
        ' Only a shared pd is replaced. vd stays the same object.
        If _localPD Then Return

        ' The handler moves from the shared dictionary to the new one, so id changes in the
        ' shared dictionary no longer rekey values here.
        RemoveHandler pd.ID_Prop_Changed, AddressOf On_ID_PropChange
        pd = New PropsDict(pd)
        _localPD = True
        AddHandler pd.ID_Prop_Changed, AddressOf On_ID_PropChange
    End Sub

    ''' <summary>
    ''' Returns human readable PROP name
    ''' </summary>
    Public Shared ReadOnly Property StdName(ByVal fid As FILE_ID) As String
        Get
            Try
                ' Any exception from the lookup falls back to the plain enum name.
                Return Singleton(Of LRS).Instance(fid.ToString, "#" & fid.ToString)
            Catch
                Return fid.ToString
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns human readable PROP name
    ''' </summary>
    Public Shared ReadOnly Property CadName(ByVal cid As CAD_ID) As String
        Get
            Try
                Return Singleton(Of LRS).Instance(cid.ToString, "#" & cid.ToString)
            Catch
                Return cid.ToString
            End Try
        End Get
    End Property


    Public Shared Function CheckCustomName(ByVal strName As String, Optional ByVal log As LogMan = Nothing) As Boolean
        Dim Result As Boolean = False
        ' The log comes from the argument first, then the shared lm, then a new
        ' ExceptionLogMan.
        If log Is Nothing Then log = lm
        If log Is Nothing Then log = New ExceptionLogMan
        ' A reserved name is reported as a user warning and gives False. It does not throw
        ' here.
        If Not Document.IsReportableProp(strName) Then
            log.Log(New ReservedCustomNameException(strName), LogMan.LOG_MODE.USER_WARNING)
        Else
            Result = True
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Lets For Each over a PropMan yield PropValTwin items built from vd.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator
        Return New PropValTwinEnumerator(Me)
    End Function

    Public Class PropValTwinEnumerator : Implements System.Collections.IEnumerator

        Private index As Integer = -1
        Private owner As PropMan
        Private ve As IDictionaryEnumerator

        Sub New(ByVal aowner As PropMan)
            owner = aowner
            ve = owner.vd.GetEnumerator
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                ' Each read of Current builds a new PropValTwin. Editing it does not change
                ' the stored value.
                Dim v As New PropValTwin

                With CType(ve.Value, ValueDef)
                    v.strVal = .StrVal
                    v.strValForm = .StrVal(True)
                    v.numVal(0) = .NumVal(0)
                    v.numVal(1) = .NumVal(1)
                    v.ValFormat = .ValFormat
                    v.Id_prop = .ID_Prop
                    Try
                        ' A negative id found in owner.pd is resolved from pd. Otherwise ids
                        ' in the standard range come from the standard cache, and the rest
                        ' come from DBCache.
                        If .ID_Prop > 0 OrElse owner.pd(.ID_Prop) Is Nothing Then
                            ' OrElse keeps ids beyond the standard range from being looked up
                            ' in StdProperties.
                            If .ID_Prop > Cache.StdProperties.VirtualStartPos + 7 - 1 OrElse _
                                Cache.StdProperties.Item(.ID_Prop) Is Nothing Then
                                v.Name = DBCache.Properties(.ID_Prop).Name
                                v.SmapTyp = DBCache.Properties(.ID_Prop).SmapType
                                v.GUIDprop = DBCache.Properties(.ID_Prop).GUIDProp
                                v.unitclass = DBCache.Properties(.ID_Prop).UnitClass
                            Else
                                v.Name = Cache.StdProperties.Item(.ID_Prop).Name
                                v.SmapTyp = Cache.StdProperties.Item(.ID_Prop).SmapType
                                v.GUIDprop = Cache.StdProperties.Item(.ID_Prop).GUIDProp
                                v.unitclass = Cache.StdProperties.Item(.ID_Prop).UnitClass
                            End If
                        Else
                            v.Name = owner.pd.Item(.ID_Prop).Name
                            v.SmapTyp = owner.pd.Item(.ID_Prop).SmapType
                            v.GUIDprop = owner.pd.Item(.ID_Prop).GUIDProp
                            v.unitclass = owner.pd.Item(.ID_Prop).UnitClass
                        End If
                    Catch ex As Exception

                    End Try
                End With
                Return v
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            Return ve.MoveNext
        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            ve.Reset()
        End Sub

    End Class

#Region " Property Manipulation functions "

    Friend Sub Synchronize()
        ' Maps each old id to its new id, both stored as strings.
        Dim drop_ids As New Specialized.StringDictionary
        If pd.bSynchronized Then Return
        For Each P As DictionaryEntry In pd
            Dim p_def As PropDef = CType(P.Value, PropDef)
            ' Definitions with an id of 0 or less are not yet stored. Custom ones with
            ' reserved names are skipped and stay local.
            If p_def.ID <= 0 Then
                Dim oldid As Integer = p_def.ID
                Dim flag As Boolean = True
                If p_def.SmapType = PROP_CLASS.CUSTOM And Not Document.IsReportableProp(p_def.Name) Then
                    flag = False
                End If
                If flag Then
                    ' Values follow the new id only through ID_Prop_Changed, which is handled
                    ' by On_ID_PropChange.
                    p_def.Synchronize()
                    drop_ids.Add(oldid.ToString, p_def.ID.ToString)
                End If
            End If
        Next
        ' Old entries are deleted after the loop, because deleting from pd while enumerating
        ' it would break the enumeration. CInt turns a key such as "-3" back into -3.
        For Each P As DictionaryEntry In drop_ids
            pd.Delete(CInt(P.Key))
        Next
    End Sub

    Private Sub On_ID_PropChange(ByVal old As Integer, ByVal newID As Integer)
        ' vd is keyed by ID_Prop, so setting the new id alone would leave the entry under the
        ' old key. The value is removed and added again instead.
        If vd.Contains(old) Then
            Dim v As ValueDef = CType(vd.Item(old), ValueDef)
            vd.Delete(old)
            v.ID_Prop = newID
            vd.Add(v)
        End If
    End Sub

#End Region

    Public Property Format() As String Implements I_PropMan.Format
        Get
            Return m_format
        End Get
        Set(ByVal value As String)
            m_format = value
        End Set
    End Property

    Protected m_format As String

    Public Overridable Function IsClassSupported(ByVal pc As PROP_CLASS) As Boolean Implements I_PropMan.IsClassSupported
        Select Case pc
            ' Virtual properties are not reported as supported.
            Case PROP_CLASS.CAD, PROP_CLASS.CUSTOM, PROP_CLASS.STD
                Return True
        End Select
        Return False

    End Function

    Public Overloads Function ToDataset() As DataSet Implements I_PropMan.ToDataSet
        Dim Result As New DataSet
        Dim t As New DataTable("FileProps")
        Result.Tables.Add(t)
        ' The table is created as "FileProps" and renamed before use, so callers find it as
        ' "DocProp".
        t.TableName = "DocProp"
        t.Columns.Add("Property", GetType(String))
        t.Columns.Add("Value", GetType(String))
        t.Columns.Add("SmapType", GetType(PROP_CLASS))
        For Each P As PropValTwin In Me
            Dim r As DataRow = t.NewRow
            r.Item(0) = P.Name
            ' Exports the unformatted string value. strValForm is not exported.
            r.Item(1) = P.strVal
            r.Item(2) = P.SmapTyp
            t.Rows.Add(r)
        Next
        ' Accepting changes marks every row Unchanged, so the rows are not reported as pending
        ' inserts.
        Result.AcceptChanges()
        Return Result
    End Function

End Class

Public Class ReservedCustomNameException : Inherits MultiLangException

    Public Sub New(ByVal name As String)
        MyBase.New(name)
    End Sub

End Class
