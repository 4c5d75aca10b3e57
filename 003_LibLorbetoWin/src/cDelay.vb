Imports LibLorbeto.cLog
Imports System.Reflection.MethodBase
Imports System.Threading

Namespace LibLorbetoWin
Public Module cDelay
    ' Simple delay module with stub for future DoEvents removal

    Private NextDoEvents As Single

    Public Sub DoEventsForced()
        ' Simply call DoEvents 
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The loop runs 1 To sSeconds*1000 in steps of 100, so 0.25 s gives steps 1, 101 and 201,
    ''' which is 300 ms. Zero or negative means no wait.
    ''' </summary>
    Public Sub Delay(ByVal sSeconds As Single)
        ' To be called with a number of seconds, and replacing the system delay

        ' Threading would be better, but is not simple to apply on a Single call.

        ' The DoEvents duration is variable with number and type of forms loaded, and is the minimum duration of the delay

        Try
            ' Loop in steps of 100 milliseconds, calling DoEvents on each step
            For X As Integer = 1 To CInt(sSeconds * 1000) Step 100
                ' Pause for a hundred millisecs
                Thread.Sleep(100)

                ' Respond to DoEvents
                Application.DoEvents()
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Public Sub Sleep(ByVal ms As Integer)
        ' analogue of thread sleep, with support for the DoEvents Hack
        If ms > 1000 Then
            ' Above one second the wait runs in 100 ms steps with DoEvents so windows keep
            ' responding; 1500 ms gives Delay(1.5), which is 15 steps.
            Delay(ms / 1000)
        Else
            If ms > 0 Then Thread.Sleep(ms)
        End If
    End Sub

    Public Sub RegularDoEvents()
        ' To be called within loops to improve responsiveness, with low impact
        ' vs calling DoEvents on every loop
        ' After midnight Timer starts again from 0, below a threshold set before it.
        If DateAndTime.Timer > NextDoEvents Or NextDoEvents - DateAndTime.Timer > 0.3 Then
            Application.DoEvents()
            ' Pumps at most once every 0.3 seconds of Timer.
            NextDoEvents = DateAndTime.Timer + 0.3
        End If
    End Sub


    Public Sub DoEvents()
        ' This will be replaced by DoEventsForced
        Application.DoEvents()
    End Sub
End Module
End Namespace
