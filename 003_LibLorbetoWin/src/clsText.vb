Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
''' <summary>
''' Extends LibLorbeto.clsText with a Windows Forms helper.
''' </summary>
Public Class clsText
    Inherits LibLorbeto.clsText
    ''' <summary>
    ''' Highlights the text in a textbox so it's visible and ready for copy, cut and replace.
    ''' </summary>
    ''' <param name="TextControl"></param>
    Public Sub HighlightText(ByVal TextControl As Windows.Forms.TextBox)
        ' Errors from SelectAll are logged, not rethrown.
        Try
            TextControl.SelectAll()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
End Namespace
