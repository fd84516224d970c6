' Part of the host frame's stand-in: the result of a Begin... call, which the stand-in runs at once.

Namespace Frame

    ''' <summary>A Begin... call that has already run: its callback is called at once.</summary>
    Public Class clsAsyncResult
        Implements IAsyncResult

        Public Sub New(result As Object, callback As AsyncCallback, state As Object)
            Me.Result = result
            AsyncState = state
            If callback IsNot Nothing Then callback(Me)
        End Sub

        Public ReadOnly Property Result As Object
        Public ReadOnly Property AsyncState As Object Implements IAsyncResult.AsyncState
        Public ReadOnly Property AsyncWaitHandle As Threading.WaitHandle Implements IAsyncResult.AsyncWaitHandle
            Get
                Return New Threading.ManualResetEvent(True)
            End Get
        End Property
        Public ReadOnly Property CompletedSynchronously As Boolean = True Implements IAsyncResult.CompletedSynchronously
        Public ReadOnly Property IsCompleted As Boolean = True Implements IAsyncResult.IsCompleted
    End Class

End Namespace
