Imports System.Threading
Imports Jade.Client.Tasks
Imports Xunit

Public Class CountingTask
	Inherits TaskTimer

	Public Ticks As Integer
	Public Runs As Integer

	Public Sub New()
		SetExecutionInterval(1)
	End Sub

	Public Sub StartFast()
		Start()
		Timer.Interval = 10
	End Sub

	Public Sub [Stop]()
		Timer.Stop()
	End Sub

	Protected Overrides Sub CheckExecutionInterval()
		Ticks += 1
	End Sub

	Protected Overrides Sub Execute()
		Runs += 1
		If Runs = 1 Then Throw New InvalidOperationException("first run fails")
	End Sub
End Class

Public Class AlertingTask
	Inherits TaskStart

	Public Sub New(taskId As Guid)
		MyBase.New(taskId)
	End Sub

	Protected Overrides Sub RegisterAlerts()
		Alerts.Add(1, TaskId.ToString())
	End Sub
End Class

Public Class TaskTests

	<Fact>
	Public Sub TimerRunsExecuteOnEveryOtherTickEvenAfterAFailure()
		Dim task As New CountingTask
		task.StartFast()
		Dim deadline As Date = Date.UtcNow.AddSeconds(10)
		While task.Ticks < 6 AndAlso Date.UtcNow < deadline
			Thread.Sleep(10)
		End While
		task.Stop()
		Thread.Sleep(100)
		Assert.True(task.Ticks >= 6)
		Assert.Equal((task.Ticks + 1) \ 2, task.Runs)
	End Sub

	<Fact>
	Public Sub RegisterAlertsSeesTheTaskId()
		Dim id As Guid = Guid.NewGuid()
		Assert.Equal(id.ToString(), New AlertingTask(id).Alerts(1))
	End Sub

End Class
