Friend Delegate Sub MethodCallInvoker(ByVal args() As Object)

Friend Class ControlInvoker
    Private control As Control
    Private argumentInvokeList As New Queue

    Public Sub New(ByVal control As Control)
        Me.control = control
    End Sub
    ''' <summary>
    ''' Control.Invoke runs ControlInvoke on the control's UI thread and waits for it. The queue is
    ''' locked until then, so calls from several threads go one at a time, each with its own
    ''' arguments. Failures of Invoke are swallowed and never reach the caller; a call that did not
    ''' run is dropped from the queue.
    ''' </summary>
    Friend Sub Invoke(ByVal invoker As MethodCallInvoker, ByVal ParamArray arguments() As Object)
        SyncLock argumentInvokeList
            argumentInvokeList.Enqueue(New MethodCall(invoker, arguments))
            Try
                control.Invoke(New EventHandler(AddressOf ControlInvoke))
            Catch ex As Exception
                argumentInvokeList.Clear()
            End Try
        End SyncLock

    End Sub
    Private Sub ControlInvoke(ByVal sender As Object, ByVal e As EventArgs)
        Dim queuedCall As MethodCall
        queuedCall = CType(argumentInvokeList.Dequeue(), MethodCall)
        queuedCall.invoker.Invoke(queuedCall.arguments)
    End Sub
    Private Class MethodCall
        Public invoker As MethodCallInvoker
        Public arguments() As Object
        Public Sub New(ByVal invoker As MethodCallInvoker, ByVal arguments() As Object)
            Me.invoker = invoker
            Me.arguments = arguments
        End Sub
    End Class '<-- end close MethodCall
End Class '<-- end close ControlInvoker
