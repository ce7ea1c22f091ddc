' Stand-in for the Windows Task Scheduler wrapper that UAUninstall uses. The Task Scheduler is a
' Windows service with no counterpart here, so this scheduler holds only the tasks in its own list:
' none, unless a caller adds them.
Public Class ScheduledTasks
    Implements IDisposable

    Private ReadOnly Tasks As New List(Of String)

    Public Function GetTaskNames() As String()
        Return Tasks.ToArray()
    End Function

    Public Sub DeleteTask(ByVal strName As String)
        Tasks.Remove(strName)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tasks.Clear()
    End Sub

End Class
