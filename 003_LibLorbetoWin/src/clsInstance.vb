Imports System.IO

Namespace LibLorbetoWin
Public Class clsInstance
    Public Function IsAlreadyRunning() As Boolean
        Dim IsRunning As Boolean = False
        Dim CurrentProcess As Process = Process.GetCurrentProcess
        ' The search matches by process name, then compares the full executable path. A same-named
        ' program in another folder, or this process itself, does not count.
        Dim Processes As Process() = Process.GetProcessesByName(Path.GetFileNameWithoutExtension(CurrentProcess.MainModule.ModuleName))
        ' Under Mono every program runs in the runtime's process, whose MainModule is the runtime, so
        ' the runtimes are searched for one that was started with this program's file.
        If App.App.IsMono Then Processes = Process.GetProcessesByName(Path.GetFileNameWithoutExtension(CurrentProcess.MainModule.FileName))
        For Each TestProcess In Processes
            If TestProcess.Id <> CurrentProcess.Id AndAlso TestProcess.MainModule.FileName = CurrentProcess.MainModule.FileName AndAlso (Not App.App.IsMono OrElse RunsThisProgram(TestProcess.Id)) Then
                IsRunning = True
                Exit For
            End If
        Next
        Return IsRunning
    End Function

    ''' <summary>
    ''' Whether the Mono process Id was started with a file of this program's name, and has this
    ''' program's file (its full path) mapped.
    ''' </summary>
    Private Function RunsThisProgram(Id As Integer) As Boolean
        Dim Args() As String = File.ReadAllText("/proc/" & Id & "/cmdline").Split(ChrW(0))
        Return Args.Any(Function(a) Path.GetFileName(a) = App.App.ExeName) AndAlso File.ReadAllText("/proc/" & Id & "/maps").Contains(" " & Application.ExecutablePath & vbLf)
    End Function
End Class
End Namespace
