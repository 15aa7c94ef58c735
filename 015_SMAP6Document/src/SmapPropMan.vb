' Extends PropMan with a single, lazily created UnitMan, an indexer that returns stored values
' enriched with a definition's unit settings, and the list of property classes it supports.
Imports SMAP6.Base

Public Class SMAPPropMan
    Inherits PropMan

    Protected Shared m_um As SMAP6.Base.UnitMan
    Public Shared ReadOnly Property um() As UnitMan
        Get
            ' Created on first access and then reused by every caller, including SMAPValueDef.um.
            If m_um Is Nothing Then
                m_um = New UnitMan
            End If
            Return m_um
        End Get
    End Property

    ''' <summary>
    ''' The getter fetches the stored value by prop.ID and overwrites its unit fields with the
    ''' definition's, so the display always follows the definition. The setter copies only the
    ''' number, text and format, leaving the stored unit and class untouched.
    ''' </summary>
    Overloads Default Property SMAP(ByVal prop As SMAPPropDef) As SMAPValueDef
        Get
            Dim v As SMAPValueDef
            v = vd(prop.ID)
            With v
                .UnitClass = prop.UnitClass
                .Unit = prop.Unit
                .CustomUnit = prop.CustomUnit
            End With
            Return v
        End Get
        Set(ByVal value As SMAPValueDef)
            With vd(prop.ID)
                .NumVal = value.NumVal
                .StrVal = value.StrVal
                .ValFormat = value.ValFormat
            End With
        End Set
    End Property
    ''' <summary>
    ''' Only the listed classes are accepted; not_spez, for example, returns False.
    ''' </summary>
    Public Overrides Function IsClassSupported(ByVal pc As PROP_CLASS) As Boolean
        Select Case pc
            Case PROP_CLASS.linked, PROP_CLASS.from_db, PROP_CLASS.auto_type, PROP_CLASS.konstant, PROP_CLASS.intervall, PROP_CLASS.variabl, PROP_CLASS.calculated
                Return True
            Case Else
                Return False
        End Select
    End Function
End Class
