' Stand-in for the window calls of user32.dll (FindWindow, SendMessage, PostMessage): it works on
' the open forms of this program, so one program's windows can find and command each other.
Public NotInheritable Class User32
    Public Const WM_CLOSE As Integer = &H10

    ''' <summary>The open form with this caption (and class name, when one is given); Zero if none.</summary>
    Public Shared Function FindWindow(ByVal className As String, ByVal caption As String) As IntPtr
        For Each f As Form In Application.OpenForms
            If f.Text = caption AndAlso (className Is Nothing OrElse f.GetType.Name = className) Then Return f.Handle
        Next
        Return IntPtr.Zero
    End Function

    ''' <summary>WM_CLOSE closes the form; any other message brings it to the front.</summary>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
        Dim f As Form = TryCast(Control.FromHandle(hWnd), Form)
        If f Is Nothing Then Return IntPtr.Zero
        If msg = WM_CLOSE Then
            f.Close()
        Else
            f.Activate()
        End If
        Return New IntPtr(1)
    End Function

    ''' <summary>As SendMessage, but done when the form next handles its messages.</summary>
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
        Dim f As Form = TryCast(Control.FromHandle(hWnd), Form)
        If f Is Nothing Then Return False
        f.BeginInvoke(New Action(Sub() SendMessage(hWnd, msg, wParam, lParam)))
        Return True
    End Function
End Class
