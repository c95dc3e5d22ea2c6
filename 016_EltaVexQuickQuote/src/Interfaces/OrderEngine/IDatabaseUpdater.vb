' Asynchronous database update. UpdateAsync starts the update and UpdateAsyncCancel requests a
' stop. Progress, status, completion and error are raised as events carrying a message and a
' success flag. The updater is IDisposable.
Namespace Interfaces.OrderEngine
	Public Interface IDatabaseUpdater
		Inherits IDisposable

		Event ProgressIncrement(ByVal sender As Object, ByVal e As EventArgs)
		Event StatusUpdate(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs)
		Event StatusCompleted(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs)
		Event StatusError(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs)

		Sub UpdateAsync()
		Sub UpdateAsyncCancel()

	End Interface

	Public Interface IDatabaseUpdaterStatusChangedEventArgs

		ReadOnly Property StatusMessage() As String
		ReadOnly Property UpdateCompletedSuccessfully() As Boolean

	End Interface
End Namespace
