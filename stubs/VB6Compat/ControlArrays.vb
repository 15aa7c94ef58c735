' Stand-in for the control arrays of the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6):
' ButtonArray and RadioButtonArray keep controls by index and raise one event for all of them.

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' SetIndex hooks a control's event at once, but between BeginInit and EndInit it only stores
    ''' the control, and EndInit then hooks every stored one; each subclass names the event it
    ''' forwards.
    ''' </summary>
    Public MustInherit Class BaseControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly m_Items As New Dictionary(Of Short, T)
        Private m_Initializing As Boolean

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            m_Items(Index) = o
            If Not m_Initializing Then HookUpEvents(o)
        End Sub

        Public Function GetIndex(ByVal o As T) As Short
            For Each kv As KeyValuePair(Of Short, T) In m_Items
                If kv.Value Is o Then Return kv.Key
            Next
            Throw New ArgumentException("The control is not an element of this array.")
        End Function

        ' An index that SetIndex never gave throws KeyNotFoundException.
        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return m_Items(Index)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_Initializing = True
        End Sub

        ' The events are joined once the designer has set up every control.
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_Initializing = False
            For Each o As T In m_Items.Values
                HookUpEvents(o)
            Next
        End Sub

        Protected MustOverride Sub HookUpEvents(ByVal o As T)
    End Class

    Public Class ButtonArray
        Inherits BaseControlArray(Of Button)

        Public Event Click As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub HookUpEvents(ByVal o As Button)
            AddHandler o.Click, Sub(s, e) RaiseEvent Click(s, e)
        End Sub
    End Class

    Public Class RadioButtonArray
        Inherits BaseControlArray(Of RadioButton)

        Public Event CheckedChanged As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub HookUpEvents(ByVal o As RadioButton)
            AddHandler o.CheckedChanged, Sub(s, e) RaiseEvent CheckedChanged(s, e)
        End Sub
    End Class
End Namespace
