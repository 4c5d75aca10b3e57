Namespace LibLorbetoWin
Public Class clsFileSel
    ''' <summary>
    ''' Asks for a file to write; "" when the user cancels. Pattern ("*.txt") gives the extension
    ''' added to a name typed without one.
    ''' </summary>
    Public Function GetOutputFilename(ByVal Title As String, ByVal Folder As String, ByVal DefaultName As String, ByVal Pattern As String, ByVal Filter As String, ByVal OverwritePrompt As Boolean) As String
        Using D As New SaveFileDialog
            D.Title = Title
            D.InitialDirectory = Folder
            D.FileName = DefaultName
            D.DefaultExt = IO.Path.GetExtension(Pattern).TrimStart("."c)
            D.Filter = Filter
            D.OverwritePrompt = OverwritePrompt
            GetOutputFilename = If(D.ShowDialog = DialogResult.OK, D.FileName, "")
        End Using
    End Function
End Class
End Namespace
