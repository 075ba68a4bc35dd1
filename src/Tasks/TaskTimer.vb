Imports System.Threading
Imports System.Timers

Namespace Tasks
    Public MustInherit Class TaskTimer

        Public Sub New()
            MyBase.New()
            _lock = New Object
            _timer = New System.Timers.Timer
            ' Elapsed fires on thread-pool threads, so Pulse calls can overlap. The _busy flag
            ' keeps them apart.
            AddHandler Timer.Elapsed, AddressOf Me.Pulse
        End Sub


#Region "Private Members"

        Private _busy As Boolean = False
        Private _lock As Object = Nothing
        Private _timer As System.Timers.Timer = Nothing
        Private _executionInterval As Integer = Nothing
        Private _executionIntervalCount As Integer = Nothing

#End Region

#Region "Public Properties"

        Protected ReadOnly Property Timer As System.Timers.Timer
            Get
                Return _timer
            End Get
        End Property

#End Region

#Region "Public Functions"

        Public Overridable Sub Start()
            ' Each tick is one second, so the execution interval is counted in seconds.
            Timer.Interval = 1000
            Timer.Start()
        End Sub


        ''' <summary>
        ''' If any execution interval based tasks are to be perfomed, 
        ''' this should be called during registration.
        ''' </summary>
        ''' <param name="seconds"></param>

        Protected Sub SetExecutionInterval(seconds As Integer)
            ' The count starts at the interval, so the next tick runs Execute at once. With 5,
            ' Execute runs on that tick and then on every sixth tick. With 0, it runs on every
            ' tick.
            If _executionInterval <> seconds Then
                _executionInterval = seconds
                _executionIntervalCount = seconds
            End If
        End Sub

#End Region

#Region "Private Functions"

        Protected MustOverride Sub Execute()

        Private Sub Pulse(sender As Object, e As ElapsedEventArgs)
            ' The lock guards only the flag. A tick that arrives while busy is dropped, not
            ' queued.
            SyncLock _lock
                If _busy Then Exit Sub
                _busy = True
            End SyncLock
            Try
                ' Runs before the comparison, so an override may call SetExecutionInterval and
                ' have it apply on this tick.
                CheckExecutionInterval()
                If _executionIntervalCount < _executionInterval Then
                    _executionIntervalCount += 1
                    ' Finally still runs on Exit Sub, so _busy is cleared.
                    Exit Sub
                Else
                    _executionIntervalCount = 0
                    Execute()
                End If
            Finally
                ' This also runs when Execute throws. Otherwise every later tick would exit early.
                SyncLock _lock
                    _busy = False
                End SyncLock
            End Try
        End Sub

        Protected Overridable Sub CheckExecutionInterval()
        End Sub

#End Region

    End Class
End Namespace
