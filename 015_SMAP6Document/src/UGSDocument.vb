''' <summary>
''' Extends StdDocument only by passing each constructor to the base and replacing both
''' database-write overrides with empty bodies.
''' </summary>
Public Class UGSDocument
    Inherits StdDocument
#Region "Constructors"
    ''' <summary>
    ''' Friend and parameterless, so only code in this assembly can create one without a path or
    ''' property definition.
    ''' </summary>
    Friend Sub New()
    End Sub

    Public Sub New(ByVal PropDef As Base.I_PropArray)
        MyBase.New(PropDef)
    End Sub

    Public Sub New(ByVal aFilepath As String)
        MyBase.New(aFilepath)
    End Sub

    Public Sub New(ByVal aFilepath As String, ByVal PropDef As Base.I_PropArray)
        MyBase.New(aFilepath, PropDef)
    End Sub
#End Region

    Friend Overrides Sub DB_Write()
        'Is done by Property array
    End Sub
    Friend Overrides Sub DB_Write_PropVals()
        'Is done by Property array
    End Sub

End Class
