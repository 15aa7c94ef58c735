Imports System.Runtime.InteropServices

Namespace Global.MyMessageFilter

    ''' <summary>
    ''' COM message filter for the calls to Solid Edge: a call that Solid Edge rejects because it is
    ''' busy is retried after 100 ms instead of failing. Register installs it on this STA thread and
    ''' Revoke puts the previous filter back.
    ''' </summary>
    Public Class MessageFilter
        Implements IOleMessageFilter

        ''' <summary>
        ''' HandleInComingCall returns this value for every incoming call, whatever its type or
        ''' caller, so calls into this thread are always accepted while the filter is registered.
        ''' </summary>
        Private Const SERVERCALL_ISHANDLED As Integer = 0
        ''' <summary>
        ''' RetryRejectedCall compares the rejection type against this value. Only a rejection of
        ''' this kind is retried, and any other rejection cancels the call.
        ''' </summary>
        Private Const SERVERCALL_RETRYLATER As Integer = 2
        Private Const PENDINGMSG_WAITDEFPROCESS As Integer = 2

        ''' <summary>
        ''' ThrowExceptionForHR raises an exception only for a failing HRESULT, so a registration
        ''' that COM refuses surfaces here instead of passing silently.
        ''' </summary>
        Public Shared Sub Register()
            Dim oldFilter As IOleMessageFilter = Nothing
            Marshal.ThrowExceptionForHR(CoRegisterMessageFilter(New MessageFilter(), oldFilter))
        End Sub

        ''' <summary>
        ''' Passing Nothing as the new filter removes the thread's message filter, and a failing
        ''' HRESULT again becomes an exception.
        ''' </summary>
        Public Shared Sub Revoke()
            Dim oldFilter As IOleMessageFilter = Nothing
            Marshal.ThrowExceptionForHR(CoRegisterMessageFilter(Nothing, oldFilter))
        End Sub

        Private Function HandleInComingCall(dwCallType As Integer, hTaskCaller As IntPtr, dwTickCount As Integer, lpInterfaceInfo As IntPtr) As Integer Implements IOleMessageFilter.HandleInComingCall
            Return SERVERCALL_ISHANDLED
        End Function

        ''' <summary>
        ''' A non-negative result tells COM to retry after that many milliseconds, so a busy
        ''' rejection is retried every 100 ms for as long as it recurs. Returning -1 cancels the
        ''' call, which then fails with the rejection.
        ''' </summary>
        Private Function RetryRejectedCall(hTaskCallee As IntPtr, dwTickCount As Integer, dwRejectType As Integer) As Integer Implements IOleMessageFilter.RetryRejectedCall
            If dwRejectType = SERVERCALL_RETRYLATER Then Return 100
            Return -1
        End Function

        ''' <summary>
        ''' With this value COM keeps waiting for the outgoing call and handles messages that arrive
        ''' meanwhile by its default processing.
        ''' </summary>
        Private Function MessagePending(hTaskCallee As IntPtr, dwTickCount As Integer, dwPendingType As Integer) As Integer Implements IOleMessageFilter.MessagePending
            Return PENDINGMSG_WAITDEFPROCESS
        End Function

        <DllImport("ole32.dll")>
        Private Shared Function CoRegisterMessageFilter(newFilter As IOleMessageFilter, ByRef oldFilter As IOleMessageFilter) As Integer
        End Function
    End Class

    ''' <summary>
    ''' InterfaceIsIUnknown declares an interface that derives only from IUnknown, which is the form
    ''' CoRegisterMessageFilter is handed through the declaration above.
    ''' </summary>
    <ComImport(), Guid("00000016-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IOleMessageFilter
        ''' <summary>
        ''' PreserveSig hands each integer result back unchanged instead of treating it as an
        ''' HRESULT to throw on. COM calls these members by position, so they must keep this order.
        ''' </summary>
        <PreserveSig()> Function HandleInComingCall(dwCallType As Integer, hTaskCaller As IntPtr, dwTickCount As Integer, lpInterfaceInfo As IntPtr) As Integer
        <PreserveSig()> Function RetryRejectedCall(hTaskCallee As IntPtr, dwTickCount As Integer, dwRejectType As Integer) As Integer
        <PreserveSig()> Function MessagePending(hTaskCallee As IntPtr, dwTickCount As Integer, dwPendingType As Integer) As Integer
    End Interface

End Namespace
