' Defines property definitions, per-document property values and several exception types for the
' document model. PropDef holds a property's ID, GUID, name and type, plus per-language names
' stored under "NAME@<language number>". Its Synchronize method reconciles it with
' DBCache.Properties or DB.DBProp and raises ID_Changed when the ID moves. SMAPPropDef adds
' category, unit and variable data and synchronizes against DBCache.CatProp. Its key is built from
' the category and property IDs rather than from the name. ValueDef stores one property's value as
' a string or up to two numbers, tagged by ValFormat.
Imports SMAP6.Base
Imports SMAP6.GUIDS

Public Class PropDef
    Implements I_Property

    ''' <summary>
    ''' Raised only at the end of Synchronize, when the ID after synchronizing differs from the one
    ''' captured before. PropsDict.getNew subscribes to it so the dictionary can relay the change.
    ''' </summary>
    Public Event ID_Changed(ByVal old_id As Integer, ByVal newID As Integer)


    Protected m_GUID As String
    Protected m_IDprop As Integer
    Protected m_Name As String
    Protected m_UnitClass As UNIT_CLASS
    Protected m_SmapType As PROP_CLASS
    ''' <summary>
    ''' m_bLoaded becomes True whenever ID is assigned or LoadMe copies another property.
    ''' m_bDBLoaded becomes True once data came from the cache or a DB synchronize returned anything
    ''' but NONE.
    ''' </summary>
    Protected m_bLoaded As Boolean
    Protected m_bDBLoaded As Boolean
    Protected m_Visible As Boolean

    Friend m_LangStr As Specialized.StringDictionary
    ''' <summary>
    ''' Taken from the shared LRS singleton when the object is built. Afterwards it changes only
    ''' through the Lang setter, and only when a name exists for the target language.
    ''' </summary>
    Friend m_lang As AlleVia.Common.Language = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language


    Public Sub New()
        ' Writes the field directly rather than through the ID property, so m_bLoaded stays False
        ' for a freshly built instance.
        m_IDprop = -1
        m_Name = Nothing
        m_SmapType = -1
        m_bLoaded = False
        m_bDBLoaded = False
        Me.GUIDProp = Guid.Empty.ToString("N")
    End Sub

    ''' <summary>
    ''' Copies identity through the base LoadMe. Fields LoadMe does not touch, such as UnitClass and
    ''' the language names, keep their defaults.
    ''' </summary>
    Public Sub New(ByVal ip As Base.I_Property)
        LoadMe(ip)
    End Sub

    Public Function getNew() As Base.I_Property _
        Implements Base.I_Property.getNew
        Return New PropDef
    End Function
    '
    'Public properties As Interface implementation
    '
    Public Property GUIDProp() As String _
        Implements Base.I_Property.GUIDProp
        Get
            Return m_GUID
        End Get
        Set(ByVal Value As String)
            m_GUID = Value
        End Set
    End Property

    Public Property ID() As Integer _
                    Implements Base.I_Property.ID
        Get
            Return Me.m_IDprop
        End Get
        Set(ByVal Value As Integer)
            Me.m_IDprop = Value
            ' Any ID assignment marks the object as loaded, including the temporary negative IDs
            ' handed out by PropsDict.getNew.
            m_bLoaded = True
        End Set
    End Property

    Public Property Name() As String _
        Implements Base.I_Property.Name
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As String)
            Me.m_Name = Value
        End Set
    End Property

    Public Property SmapType() As PROP_CLASS Implements I_Property.SmapType
        Get
            Return Me.m_SmapType
        End Get
        Set(ByVal Value As PROP_CLASS)
            Me.m_SmapType = Value
        End Set
    End Property

    Public Function DBLoaded() As Boolean _
        Implements Base.I_Property.DBLoaded
        Return m_bDBLoaded
    End Function
    Public Function Loaded() As Boolean Implements I_Property.Loaded
        Return m_bLoaded
    End Function

    Public Property UnitClass() As UNIT_CLASS Implements I_Property.UnitClass
        Get
            Return Me.m_UnitClass
        End Get
        Set(ByVal Value As UNIT_CLASS)
            m_UnitClass = Value
        End Set
    End Property

    Public ReadOnly Property AliasName() As String
        Get
            ' Falls back to Name when the quick-search aliases have no entry for this ID.
            Dim qn As QSearchProp = Settings.QuickSearchInfo.Aliases.GetByID(Me.ID)
            If qn Is Nothing Then Return Me.Name Else Return qn.AliasName
        End Get
    End Property

    '
    'Rutinas de soporte
    '
    Public Overrides Function ToString() As String
        ' For example, a property named "Width" with ID 7 gives "Width ( 7, SmapType= <type name>)
        ' " followed by a newline.
        Dim resp As String = Me.m_Name & " ( "
        resp += Me.m_IDprop.ToString()
        resp += ", SmapType= " & Me.m_SmapType.ToString()
        resp += ") " & vbNewLine
        Return resp
    End Function

    Public Overridable Sub Synchronize()
        Dim k As Integer
        'Agregado 290109
        Dim IDold As Integer = ID
        ' IDold was captured just before this lookup, because a cache load or DB synchronize may
        ' replace ID. That change is then reported through ID_Changed at the end.
        k = DBCache.Properties.Find(Me)
        ' The Integer is converted to Boolean, so any nonzero result counts as found and zero
        ' means absent.
        If k Then
            'Ya estaba en el cache
            If Not m_bDBLoaded Then
                ' The cache entry is copied only once. Later calls skip it because m_bDBLoaded is
                ' already True.
                Me.LoadMe(DBCache.Properties.Item(k))
                m_bDBLoaded = True
            End If
        Else
            'Hay que agregarlo a la base de datos.
            If Me.SmapType = PROP_CLASS.IS_INTERNAL_TYP Then
                ' Internal-type properties get a GUID assigned from their name before they are
                ' written to the database.
                DataGuide.dg.AssignCustomGUID(Me.Name, Me.GUIDProp)
            End If
            ' A NONE result leaves m_bDBLoaded False, so the next Synchronize call tries the
            ' database again.
            Select Case DB.DBProp.Synchronize(Me)
                Case SYNCHRONIZE_CMD.NONE
                Case Else
                    Me.m_bDBLoaded = True
            End Select
        End If
        'agregado 290109
        If ID <> IDold Then RaiseEvent ID_Changed(IDold, ID)
    End Sub

    ''' <summary>
    ''' Copies name, ID, GUID and type, and sets m_bLoaded. It leaves UnitClass, the language names
    ''' and m_bDBLoaded unchanged.
    ''' </summary>
    Protected Overridable Sub LoadMe(ByVal p As Base.I_Property)
        Me.m_Name = p.Name
        m_IDprop = p.ID
        m_GUID = p.GUIDProp
        Me.m_SmapType = p.SmapType
        m_bLoaded = True
    End Sub

    Public Overridable Overloads Function getKey() As String
        ' For example, name "Width" with a type whose numeric value is 3 gives "NWidth S3".
        ' SMAPPropDef overrides this with a category-based key.
        Return getKey(Me.Name, Me.SmapType)
    End Function

    Public Overloads Function getKey(ByVal aName As String, ByVal aSmapType As PROP_CLASS) As String
        Return String.Format("N{0} S{1}", aName, CInt(aSmapType))
    End Function

    Friend ReadOnly Property LangStr() As Specialized.StringDictionary
        Get
            If m_LangStr Is Nothing Then m_LangStr = New Specialized.StringDictionary
            Return m_LangStr
        End Get
    End Property

    Public Function HasLang(ByVal id_lang As AlleVia.Common.Language) As Boolean
        ' For example, a language whose numeric value is 2 is looked up under "NAME@2".
        Return LangStr.ContainsKey("NAME@" & CInt(id_lang))
    End Function

    Public Property Lang() As AlleVia.Common.Language Implements I_Property.Lang
        Get
            Return Me.m_lang
        End Get
        Set(ByVal Value As AlleVia.Common.Language)
            ' If the requested language has a stored name, Name and m_lang switch to it; nothing
            ' happens when it is already current. Otherwise the default language's name is used if
            ' stored. If neither exists, nothing changes and the getter keeps returning the
            ' previous language.
            If HasLang(Value) Then
                If Value <> m_lang Then
                    Me.Name = LangStr.Item("NAME@" & CInt(Value))
                    m_lang = Value
                End If
            ElseIf HasLang(Settings.DefaultLanguage) Then
                Me.Name = LangStr.Item("NAME@" & CInt(Settings.DefaultLanguage))
                m_lang = Settings.DefaultLanguage
            End If
        End Set
    End Property

    Public Sub AddLangName(ByVal cName As String, ByVal id_lang As AlleVia.Common.Language)
        ' Only the first name added for a language is stored. The next line still updates Name
        ' whenever the language is current, even if the stored entry was kept.
        If Not HasLang(id_lang) Then LangStr.Add("NAME@" & CInt(id_lang), cName)
        If id_lang = m_lang Then Me.Name = cName
    End Sub
End Class

''' <summary>
''' Extends PropDef with category ID, unit, custom unit text, variable, flags and label. Its
''' identity key comes from the category and property IDs instead of the name and type.
''' </summary>
Public Class SMAPPropDef
    Inherits PropDef
    Implements I_SMAPProperty

    Protected m_iD_cat As Integer
    Protected m_Unit As UNIT
    Protected m_Variable As String
    Protected m_CustomUnit As String
    Protected m_Flags As PROP_FLAG = 0
    Protected m_Label As String


    '
    'Los Elementos de la Interface
    '
    Public Sub New()
        m_Unit = 0
        m_UnitClass = 0
        Me.Variable = "#"
        ' Starts with unit and unit class 0, variable "#" and category -2 until loaded or
        ' assigned.
        Me.id_cat = -2
    End Sub

    ''' <summary>
    ''' Shadows rather than overrides, so calling getNew through a PropDef reference still yields a
    ''' plain PropDef.
    ''' </summary>
    Public Shadows Function getNew() As I_SMAPProperty _
        Implements I_SMAPProperty.getNew
        Return New SMAPPropDef
    End Function

    Public Property Unit() As UNIT Implements I_SMAPProperty.Unit
        Get
            Return Me.m_Unit
        End Get
        Set(ByVal Value As UNIT)
            Me.m_Unit = Value
        End Set
    End Property

    Public Property CustomUnit() As String Implements I_SMAPProperty.CustomUnit
        Get
            Return Me.m_CustomUnit
        End Get
        Set(ByVal Value As String)
            m_CustomUnit = Value
        End Set
    End Property

    Public Property Variable() As String _
        Implements I_SMAPProperty.Variable
        Get
            Return Me.m_Variable
        End Get
        Set(ByVal Value As String)
            Me.m_Variable = Value
        End Set
    End Property

    Public Property id_cat() As Integer _
        Implements I_SMAPProperty.id_cat
        Get
            Return Me.m_iD_cat
        End Get
        Set(ByVal Value As Integer)
            Me.m_iD_cat = Value
        End Set
    End Property

    Public Function GetStrUnit() As String
        ' The custom unit class uses the free-text CustomUnit; every other class is converted by
        ' UnitMan from class and unit.
        If Me.UnitClass = (UNIT_CLASS.CUSTOM_UNIT) Then Return Me.CustomUnit

        Return Base.UnitMan.UnitToString(Me.UnitClass, Me.Unit)
    End Function


    Public ReadOnly Property NameWithUnit() As String
        Get
            Dim u As String = GetStrUnit()
            ' In VB a Nothing string compares equal to "", so an unset custom unit also yields the
            ' bare name. Otherwise a unit text of "mm" gives "Width [mm]".
            If u = "" Then Return Me.Name
            Return String.Format("{0} [{1}]", Me.Name, u)
        End Get
    End Property

    '
    'Rutinas de soporte
    '
    Public Overrides Function ToString() As String
        Dim resp As String = Me.m_Name & " (" & Me.m_IDprop
        resp += ", SmapType= " & Me.m_SmapType.ToString()
        resp += ", iD_cat= " & Me.m_iD_cat
        resp += ", UnitClass= " & Me.m_UnitClass
        resp += ", Unit= " & Me.m_Unit
        resp += ", Variable= '" & Me.m_Variable & "'"
        resp += ") " & vbNewLine
        Return resp
    End Function

   Public Overrides Sub Synchronize()
        'Esta función primero, busca si el prop definido está en el cache y no lo pide a la DB, lo pone de los datos del cache. Si no lo encuentra, entonces se maneja como una sicronización normal
        Dim ip As I_SMAPProperty = DBCache.CatProp.findByID_Cat_PGuidName(Me.id_cat, Me.GUIDProp, Me.Name)
        If Not ip Is Nothing Then
            If Not m_bDBLoaded Then
                ' Because ip is typed I_SMAPProperty, this calls the overload below, which also
                ' copies category, unit and variable.
                Me.LoadMe(ip)
                m_bDBLoaded = True
            End If
        Else
            Select Case DB.DBProp.Synchronize(Me)
                Case SYNCHRONIZE_CMD.NONE
                Case Else
                    Me.m_bDBLoaded = True
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Declared Overloads, not Overrides, so the PropDef(ip) constructor still runs the base
    ''' version. Flags, Label and CustomUnit are not copied.
    ''' </summary>
    Protected Overloads Sub LoadMe(ByVal p As I_SMAPProperty)
        MyBase.LoadMe(p)

        m_iD_cat = p.id_cat
        m_Unit = p.Unit
        Me.UnitClass = p.UnitClass
        m_Variable = p.Variable
    End Sub

    'Funciones de apoyo al clsGrupCatDef
    Public Sub OnBasePropIDChanged(ByVal old As Integer, ByVal newid As Integer)
        ' Going through the ID property also sets m_bLoaded; the old ID is not used.
        Me.ID = newid
    End Sub

    Public Overloads Overrides Function getKey() As String
        Return getKey(Me.ID, Me.id_cat)
    End Function

    Public Overloads Function getKey(ByVal aid_prop As Integer, ByVal aid_cat As Integer) As String
        ' The category comes first even though the parameters list the property first. For
        ' example, ID 12 in category 5 gives "C5 P12".
        Return String.Format("C{0} P{1}", aid_cat, aid_prop)
    End Function

    Public Property Flags() As PROP_FLAG _
        Implements I_SMAPProperty.Flags
        Get
            Return m_Flags
        End Get
        Set(ByVal Value As PROP_FLAG)
            m_Flags = Value
        End Set
    End Property

    Public Property Label() As String Implements I_SMAPProperty.Label
        Get
            Return m_Label
        End Get
        Set(ByVal Value As String)
            m_Label = Value
        End Set
    End Property
End Class

''' <summary>
''' Holds the value of one property (ID_Prop) for one document (ID_Doc), as text or as up to two
''' numbers.
''' </summary>
Public Class ValueDef
    Implements I_Value


    Protected m_idProp As Integer
    Protected m_Id_doc As Integer
    Protected m_Strval As String
    ''' <summary>
    ''' Two slots, at indices 0 and 1. The unindexed NumVal reads and writes slot 0.
    ''' </summary>
    Protected m_Numval() As Double = New Double(1) {}
    Protected m_ValFormat As VAL_FORMAT
    Protected m_default As Boolean

    Public Sub New()
        m_ValFormat = VAL_FORMAT.IS_STR_VAL
    End Sub

    Public Sub New(ByVal str As String)
        Me.StrVal = str
        m_ValFormat = VAL_FORMAT.IS_STR_VAL
        m_default = False
    End Sub

    Public Sub New(ByVal str As String, ByVal id As Integer)
        m_idProp = id
        StrVal = str
        m_ValFormat = VAL_FORMAT.IS_STR_VAL
        m_default = False
    End Sub
    '
    'los elementos de la interface
    '
    Public Function getNew() As I_Value Implements I_Value.getNew
        Return New ValueDef
    End Function

    Public Property ID_Doc() As Integer _
        Implements I_Value.ID_Doc
        Get
            Return m_Id_doc
        End Get
        Set(ByVal Value As Integer)
            m_Id_doc = Value
        End Set
    End Property

    Public Property ID_Prop() As Integer _
                    Implements Base.I_Value.ID_Prop
        Get
            Return m_idProp
        End Get
        Set(ByVal Value As Integer)
            m_idProp = Value
        End Set
    End Property

    Public Overloads Property NumVal() As Double _
                    Implements Base.I_Value.NumVal
        Get
            Return m_Numval(0)
        End Get
        Set(ByVal Value As Double)
            m_Numval(0) = Value
        End Set
    End Property

    Public Overloads Property NumVal(ByVal index As Integer) As Double _
      Implements I_Value.NumVal
        Get
            ' Only the upper bound is checked, so a negative index fails at the array access with
            ' an IndexOutOfRangeException.
            If index > 1 Then Throw (New ArgumentException("index cannot be greater than 1"))
            Return m_Numval(index)
        End Get
        Set(ByVal Value As Double)
            If index > 1 Then Throw (New ArgumentException("index cannot be greater than 1"))
            m_Numval(index) = Value
        End Set
    End Property

    Public Property ValFormat() As VAL_FORMAT _
        Implements Base.I_Value.ValFormat
        Get
            Return Me.m_ValFormat
        End Get
        Set(ByVal Value As Base.VAL_FORMAT)
            Me.m_ValFormat = Value
        End Set
    End Property

    Public Overloads Property StrVal() As String Implements Base.I_Value.StrVal
        Get
            Return m_Strval
        End Get
        Set(ByVal Value As String)
            m_Strval = Value
        End Set
    End Property

    Public Overloads ReadOnly Property StrVal(ByVal Formated As Boolean) As String Implements Base.I_Value.StrVal
        Get
            If Formated Then Return FormatStrVal()
            Return m_Strval
        End Get
    End Property

    Private Function FormatStrVal() As String
        Dim resp As String
        ' pos is the offset past the virtual start. For example, with VirtualStartPos 100 and
        ' ID_Prop 105, pos is 5 and the text is read as date ticks. If that conversion fails, the
        ' raw string is returned.
        Dim pos As Integer = Me.ID_Prop - Cache.StdProperties.VirtualStartPos
        If Me.ID_Prop > Cache.StdProperties.VirtualStartPos Then
            Select Case pos
                Case 4, 5, 6
                    Try
                        resp = New Date(CLng(StrVal)).ToLongDateString()
                    Catch ex As Exception
                        resp = StrVal
                    End Try
                Case Else
                    Return StrVal
            End Select
        Else
            Return StrVal
        End If
        Return resp
    End Function
    Public Property Value() As String

        Get
            ' Only string-format values can be read here. The setter always switches the format
            ' back to string.
            If ValFormat = VAL_FORMAT.IS_STR_VAL Then
                Return m_Strval
            Else
                Throw (New NotSupportedException)
            End If
        End Get
        Set(ByVal value As String)
            m_Strval = value
            ValFormat = VAL_FORMAT.IS_STR_VAL
        End Set
    End Property

    Public Shared Function getKey(ByVal id_prop As Integer, ByVal id_Doc As Long) As String
        ' For example, property 12 in document 300 gives "12@300".
        Return id_prop.ToString & "@" & id_Doc.ToString()
    End Function

    Public Property [Default]() As Boolean Implements I_Value.Default
        Get
            Return m_default
        End Get
        Set(ByVal Value As Boolean)
            m_default = Value
        End Set
    End Property


    '
    'Rutinas de servicio
    '
    Public Overrides Function ToString() As String
        Dim resp As String
        ' resp starts as Nothing, which VB concatenation treats as an empty string.
        resp += "{ iValue : " & vbNewLine
        resp += "iD_Prop= " & Me.m_idProp
        resp += ", StrVal= '" & Me.m_Strval & "'"
        resp += ", NumVal= {" & Me.m_Numval(0) & ", " & Me.m_Numval(1) & "}"
        resp += ", ValFormat= " & CInt(m_ValFormat)
        resp += "} " & vbNewLine
        Return resp
    End Function
End Class

Public Class NoCharacteristicException
    Inherits AlleVia.Common.MultiLangException
    Public Sub New()
    End Sub
End Class

''' <summary>
''' Passes the duplicated name and its language on to FilterLangException.
''' </summary>
Public Class DuplicateCharNameException
    Inherits FilterLangException

    Public Sub New(ByVal name As String, ByVal lang As AlleVia.Common.Language)
        MyBase.New(name, lang)
    End Sub
End Class

Public Class NoDefaultLangDataException
    Inherits AlleVia.Common.MultiLangException
    Public Sub New(ByVal file As String)
        MyBase.new(file)
    End Sub
    Public Sub New()
        MyBase.new
    End Sub
End Class

Public Class UnknownCharException
    Inherits AlleVia.Common.MultiLangException
    Public Sub New(ByVal file As String)
        MyBase.new(file)
    End Sub
End Class

Public Class TooManyCharsException
    Inherits AlleVia.Common.MultiLangException
    Public Sub New(ByVal file As String)
        MyBase.new(file)
    End Sub

End Class
