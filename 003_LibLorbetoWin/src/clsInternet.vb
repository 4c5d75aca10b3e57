' Fetches web content over HTTP, either saved to a file or returned as a string, after adjusting
' the process-wide default proxy from the caller's settings object. Both public download paths
' call ApplyProxy first and check network availability. They then report failure by logging the
' exception rather than throwing it. DownloadFile signals failure by returning False, and
' DownloadToString by returning an empty string.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Net
Imports LibLorbeto
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class clsInternet

    Public Event ErrorMsg(ByVal ErrMsg As String)
    ''' <summary>
    ''' Values of the "ProxyType" setting; any value other than 0 or 1, including 2, falls through
    ''' to the named-proxy branch of ApplyProxy.
    ''' </summary>
    Const icDefault = 0
    Const icDirect = 1
    Const icNamed = 2

    ''' <summary>
    ''' The Throw in the Else branch is caught by this method's own Catch, so an offline machine is
    ''' logged and returns False like any other failure.
    ''' </summary>
    Public Function DownloadFile(ByVal cSettings As clsSettings, ByVal SourceURL As String, _
                                 ByVal DownloadedFilename As String, ByVal ShowUI As Boolean) As Boolean
        ApplyProxy(cSettings)
        DownloadFile = False
        Try
            If My.Computer.Network.IsAvailable = True Then
                ' Passes empty credentials, a 60000 ms timeout and overwrite True; a user
                ' cancelling the progress dialog throws, which also ends in False.
                My.Computer.Network.DownloadFile(SourceURL, DownloadedFilename, "", "", ShowUI,
                                                 60000, True, FileIO.UICancelOption.ThrowException)
                DownloadFile = True
            Else
                Throw New Exception("Download failed - network not available")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            DownloadFile = False
        End Try
    End Function

    Public Function OpenUrl(ByVal cSettings As clsSettings, ByVal URL As String) As String
        OpenUrl = DownloadToString(cSettings, URL)
    End Function

    ''' <summary>
    ''' An empty result means no network, a failed request or a genuinely empty page; the caller
    ''' cannot tell these apart.
    ''' </summary>
    Public Function DownloadToString(ByVal cSettings As clsSettings, ByVal SourceURL As String) As String
        Dim WebContent As String = ""
        If My.Computer.Network.IsAvailable = False Then
            cLog.AddAction("Download failed - Network not available.")
            Return WebContent
        End If
        Try
            ApplyProxy(cSettings)
            Dim Request As System.Net.WebRequest = _
                       System.Net.HttpWebRequest.Create(SourceURL)
            Dim Response As System.Net.HttpWebResponse = _
                CType(Request.GetResponse(), System.Net.HttpWebResponse)
            Dim ResponseStream As IO.Stream = Response.GetResponseStream()
            ' StreamReader decodes using its default UTF-8 handling with byte-order-mark
            ' detection, not the charset the server declares.
            Dim STR As New StreamReader(ResponseStream)

            WebContent = STR.ReadToEnd()

            STR.Close()
            ResponseStream.Close()
            Response.Close()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return WebContent
    End Function

    ''' <summary>
    ''' Changes WebRequest.DefaultWebProxy for the whole process, so the proxy stays in effect for
    ''' every later request until something replaces it.
    ''' </summary>
    Private Sub ApplyProxy(ByVal cSettings As clsSettings)
        Dim ProxyType As Integer
        Dim ProxyServer As String
        Dim ProxyPort As String

        ProxyType = CInt(cSettings.sGet("ProxyType", icDefault))
        ProxyServer = CStr(cSettings.sGet("ProxyServer", ""))
        ProxyPort = CStr(cSettings.sGet("ProxyPort", ""))

        Select Case ProxyType
            Case icDirect
                'use this if there is no proxy at all
                Exit Sub
            Case icDefault
                'leave the proxy details from the browser or GPO in place
                Exit Sub
            Case Else
                ' With ProxyType 2, a server name and ProxyPort "8080", requests go through that
                ' server on port 8080; an empty or non-numeric port makes CInt throw, and the
                ' error is silently ignored.
                If ProxyServer <> "" Then
                    Try
                        'use this if the proxy is defined
                        System.Net.WebRequest.DefaultWebProxy = New System.Net.WebProxy(ProxyServer, CInt(ProxyPort))
                    Catch ex As Exception
                        'Proxy may already have been defined via IE
                    End Try
                    Exit Sub
                End If
        End Select
    End Sub

    Public Sub Cancel()
    End Sub


End Class
End Namespace
