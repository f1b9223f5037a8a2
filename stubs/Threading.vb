' Stand-in for the maker's threading library (RenleTro.Threading): only the members the program calls.
Namespace RenleTro.Threading

    ''' <summary>
    ''' Runs ThreadMain on a background thread of its own until ShutdownEvent is set and ThreadMain returns.
    ''' </summary>
    Public MustInherit Class ThreadManager
        Private mThread As System.Threading.Thread
        Private ReadOnly mShutdownEvent As New System.Threading.ManualResetEvent(False)

        Protected MustOverride Sub ThreadMain()

        Public Overridable ReadOnly Property Name As String
            Get
                Return Me.GetType().Name
            End Get
        End Property

        Protected ReadOnly Property ShutdownEvent As System.Threading.WaitHandle
            Get
                Return mShutdownEvent
            End Get
        End Property

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return mThread IsNot Nothing AndAlso mThread.IsAlive
            End Get
        End Property

        Public Sub Start()
            If IsRunning Then Return
            mShutdownEvent.Reset()
            mThread = New System.Threading.Thread(AddressOf ThreadMain)
            mThread.Name = Name
            mThread.IsBackground = True
            mThread.Start()
        End Sub

        Public Overridable Sub Shutdown()
            mShutdownEvent.Set()
        End Sub

        ''' <returns>True when the thread ended within the time.</returns>
        Public Function ShutdownWithWait(Timeout_ms As Integer) As Boolean
            Shutdown()
            Return mThread Is Nothing OrElse mThread.Join(Timeout_ms)
        End Function
    End Class

End Namespace
