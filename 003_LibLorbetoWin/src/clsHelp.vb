' Opens help documents through cFile.RunFile, either from a given path or from a "help" folder
' beside the application.
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class clsHelp

    Public Sub ShowHelpFile(HelpFile As String)
        cFile.RunFile(HelpFile)
    End Sub

    Public Sub ShowHelpFile(HelpFolder As String, HelpFile As String)
        cFile.RunFile(IO.Path.Combine(HelpFolder, HelpFile))
    End Sub

    Public Sub ShowHelp()
        Dim Helpfile As String = IO.Path.Combine(IO.Path.Combine(App.App.Path, "help"), "index.htm")
        ShowHelpFile(Helpfile)
    End Sub

    Public Sub ShowHelp(HelpFile As String)
        ' A path part of two characters or fewer is treated as a bare file name, so the file is
        ' looked up in the application's help folder.
        If cFile.PathOnly(HelpFile).Length <= 2 Then HelpFile = IO.Path.Combine(IO.Path.Combine(App.App.Path, "help"), HelpFile)
        ShowHelpFile(HelpFile)
    End Sub

    Public Sub ShowHelp(Handle As Integer)
        ShowHelp()
    End Sub
End Class
End Namespace
