Partial Class fxgEditCharacteristics
    Inherits fxgEditFileProps

    ''' <summary>
    ''' Overrides Dispose to clean up the component list.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        Try
            MyBase.Dispose(disposing)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' the members components required by the Windows Form Designer
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Required by the Windows Form Designer. 
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
    End Sub

End Class
