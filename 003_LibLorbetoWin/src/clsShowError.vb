' Turns an exception, a VB ErrObject or a ready message into an error message and shows it in a
' new frmShowError. The ErrObject and Exception forms build the message "Error <number> -
' <description> in <method> of <type>" and pass it to the string overload. The string overload
' applies the default help page and opens the form. Any failure along the way is logged rather
' than rethrown.
Imports System.Reflection
Imports System.Resources
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class clsShowError

    Public Sub ShowErrObj(ByVal oErr As ErrObject, ByVal Method As System.Reflection.MethodBase, Optional ByVal HelpPage As String = "index.htm")
        ShowErr(oErr, "", Method, HelpPage)
    End Sub

    ''' <summary>
    ''' The empty help page passed here becomes "index.htm" in the string overload.
    ''' </summary>
    Public Sub ShowErrObj(ByVal oErr As ErrObject, ByVal ExtraDesc As String, ByVal Method As System.Reflection.MethodBase)
        ShowErr(oErr, ExtraDesc, Method, "")
    End Sub

    Public Sub ShowErr(Ex1 As Exception, Method As System.Reflection.MethodBase, Optional ByVal HelpPage As String = "")
        Try
            ' An Exception carries no VB error number, so the message always reads "Error 0 -
            ' ...".
            Dim ErrNumber As Long = 0
            Dim ErrDesc As String = Ex1.Message
            Dim DescStr As String = "Error " & ErrNumber & " - " & ErrDesc & " in " & Method.Name & " of " & Method.DeclaringType.Name
            ShowErr(DescStr, Method, HelpPage)
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Public Sub ShowErr(ByVal oErr As ErrObject, ByVal ExtraDesc As String, ByVal Method As System.Reflection.MethodBase, ByVal HelpPage As String)
        Try
            Dim ErrNumber As Long = oErr.Number
            Dim ErrDesc As String = oErr.Description
            Dim DescStr As String = "Error " & ErrNumber & " - " & ErrDesc & " in " & Method.Name & " of " & Method.DeclaringType.Name
            ShowErr(DescStr, Method, HelpPage)
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Public Sub ShowErr(ErrorMessage As String, Method As System.Reflection.MethodBase, ByVal HelpPage As String)
        Try
            ' A help page that is Nothing or empty falls back to "index.htm", so the form always
            ' receives a page name.
            If IsNothing(HelpPage) Then HelpPage = ""
            If HelpPage = "" Then HelpPage = "index.htm"
            Dim F As frmShowError = New frmShowError
            F.ShowError(ErrorMessage, Method, HelpPage)
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
End Class
End Namespace
