' A simple example of the timer's callback executing on a thread from the
' thread pool.  The "state" object tells the callback when it has run the
' maximum number of times.
Imports System.Threading
Public Class TimerExample

    <MTAThread>
    Public Shared Sub Main()
        Dim statusUpdate As New AutoResetEvent(False)

        Dim stateInfo As New StatusChecker(10)
        Dim timerDelegate As TimerCallback = AddressOf stateInfo.CheckStatus

        ' Create a timer that calls a procedure to update the
        ' status of server processes.
        Console.WriteLine("{0} Creating timer." & vbCrLf, _
            DateTime.Now.ToString("h:mm:ss.fff"))
        ' The first callback comes after 1000 ms and then every 250 ms. The tenth call sets
        ' statusUpdate.
        Dim stateTimer As System.Threading.Timer = New System.Threading.Timer(timerDelegate, _
                                   statusUpdate, 1000, 250)

        ' When statusUpdate is signaled, the status is changed.
        ' Changing the status disposes the timer.
        statusUpdate.WaitOne(5000, False)
        ' Fires at once and then every 500 ms. The counter was reset, so the event is set again
        ' after ten more calls.
        stateTimer.Change(0, 500)
        Console.WriteLine(vbCrLf & "Changing period." & vbCrLf)

        statusUpdate.WaitOne(5000, False)
        stateTimer.Dispose()
        Console.WriteLine(vbCrLf & "Destroying timer.")
    End Sub
End Class

' The StatusChecker class could be expanded to cover all servers.
' It currently has only one status.
Public Class StatusChecker
    Private invokeCount As Integer
    Private maxCount As Integer

    Public Sub New(ByVal count As Integer)
        invokeCount = 0
        maxCount = count
    End Sub

    ' This method is called by the timer's thread pool thread.
    Public Sub CheckStatus(ByVal stateInfo As [Object])
        ' The state object is the auto reset event.
        Dim autoEvent As AutoResetEvent = CType(stateInfo, AutoResetEvent)
        invokeCount += 1
        Console.WriteLine("{0} Checking status {1,2}.", _
            DateTime.Now.ToString("h:mm:ss.fff"), _
            invokeCount.ToString())
        If invokeCount = maxCount Then
            ' Reset the counter and signal Main.
            invokeCount = 0
            autoEvent.[Set]()
        End If
    End Sub
End Class
