' Holds one named management property: a string value plus a pending action state. Callers pick
' the action by calling a state method, and each call overwrites the previous state. Only
' SetValue, ChangeValue and SetValueByOldOne change the value. SetValueByOldOne copies whatever
' was last written to OldValue, so OldValue has to be set before it is called.
' SetByTemplateFileName additionally records a filename suffix.
Imports SMAP6.Base
Imports AlleVia.Common

Public Class SmapManagProperty
    '----VARIABLEN-----------------------------------------------------------
    Private sName As String
    Private sValue As String
    Private sSuffix As String
    Private sOldValue As String

    Private eState As SMAPManagPropStates
    '------------------------------------------------------------------------
    ReadOnly Property Name() As String
        Get
            Name = sName
        End Get
    End Property
    ReadOnly Property Value() As String
        Get
            Value = sValue
        End Get
    End Property
    ReadOnly Property State() As SmapManagProperty.SMAPManagPropStates
        Get
            State = eState
        End Get
    End Property
    ReadOnly Property Suffix() As String
        Get
            Suffix = sSuffix
        End Get
    End Property
    WriteOnly Property OldValue() As String
        Set(ByVal value As String)
            sOldValue = value
        End Set
    End Property
    ''' <summary>
    ''' A new property starts with an empty value in the KeepValue state; only code in this assembly
    ''' can create one.
    ''' </summary>
    Friend Sub New(ByVal Name As String)
        sName = Name
        sValue = ""
        eState = SMAPManagPropStates.KeepValue
    End Sub
    Public Sub KeepValue()
        eState = SMAPManagPropStates.KeepValue
    End Sub
    Sub SetValue(ByVal Value As String)
        sValue = Value
        eState = SMAPManagPropStates.SetValue
    End Sub
    Public Sub ChangeValue(ByVal Value As String)
        sValue = Value
        eState = SMAPManagPropStates.ChangeValue
    End Sub
    Sub Delete()
        eState = SMAPManagPropStates.Delete
    End Sub
    ''' <summary>
    ''' Maps each template kind to a short suffix, and any other kind to "". No other method writes
    ''' sSuffix, so the suffix remains after later state changes.
    ''' </summary>
    Sub SetByTemplateFileName(ByVal eSuffix As TemplateSuffixes)
        eState = SMAPManagPropStates.SetByTemplate
        Select Case eSuffix
            Case TemplateSuffixes.Template
                sSuffix = "_tp"
            Case TemplateSuffixes.Create
                sSuffix = "_cr"
            Case TemplateSuffixes.Import
                sSuffix = "_im"
            Case TemplateSuffixes.PlaceAndPlausibility
                sSuffix = "_in"
            Case Else
                sSuffix = ""
        End Select
    End Sub
    Sub SetByNewFileName()
        eState = SMAPManagPropStates.SetByNew
    End Sub
    Sub SetByExtension()
        eState = SMAPManagPropStates.SetByExtension
    End Sub
    Sub IncreaseValue()
        eState = SMAPManagPropStates.Increase
    End Sub
    ''' <summary>
    ''' If OldValue was never assigned, the value becomes Nothing.
    ''' </summary>
    Sub SetValueByOldOne()
        sValue = sOldValue
        eState = SMAPManagPropStates.SetValue
    End Sub

    ''' <summary>
    ''' The state reflects only the most recent method call on the property.
    ''' </summary>
    Public Enum SMAPManagPropStates
        KeepValue = 0
        SetValue = 1
        Delete = 2
        SetByTemplate = 3
        SetByNew = 4
        SetByExtension = 5
        Increase = 6
        ChangeValue = 7
    End Enum
End Class
