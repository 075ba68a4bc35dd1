Namespace Tasks
    Public Class TaskStart
        Public Sub New(taskId As Guid)
            Me.TaskId = taskId
            ' This runs before a derived constructor body, so overrides can read TaskId but not
            ' fields set by the derived class.
            RegisterAlerts()
        End Sub

        Public Property TaskId As Guid

        Private _alerts As New Dictionary(Of Integer, String)
        Public ReadOnly Property Alerts As Dictionary(Of Integer, String)
            Get
                Return _alerts
            End Get
        End Property

        Protected Overridable Sub RegisterAlerts()
        End Sub

    End Class
End Namespace
