Imports System.IO

Namespace LibLorbetoWin
Public Class clsInstance
    Public Function IsAlreadyRunning() As Boolean
        Dim IsRunning As Boolean = False
        Dim CurrentProcess As Process = Process.GetCurrentProcess
        ' The search matches by process name, then compares the full executable path. A same-named
        ' program in another folder, or this process itself, does not count.
        Dim Processes As Process() = Process.GetProcessesByName(Path.GetFileNameWithoutExtension(CurrentProcess.MainModule.ModuleName))
        For Each TestProcess In Processes
            If TestProcess.Id <> CurrentProcess.Id AndAlso TestProcess.MainModule.FileName = CurrentProcess.MainModule.FileName Then
                IsRunning = True
                Exit For
            End If
        Next
        Return IsRunning
    End Function
End Class
End Namespace
