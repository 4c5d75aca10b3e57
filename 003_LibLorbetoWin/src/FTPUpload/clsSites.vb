Imports LibLorbeto

Namespace LibLorbetoWin.FTPUpload
''' <summary>
''' The stored FTP sites, keyed by name without case. They are read from sites.xml in DATAPATH
''' when the list is made, and the file is written again after every change, so the sites
''' survive a restart.
''' </summary>
Public Class clsSites
    Private mvarSites As New clsCollection(Of clsSite)

    Public Sub New()
        Dim XMLData As String = ""
        Dim Items() As String = Nothing
        Dim Site As clsSite

        Try
            If Not cFile.ReadTextAuto(SitesFile, XMLData, True) Then Exit Sub
            cXML.ExtractXMLArray(XMLData, "<SITES>", "</SITES>", "</SITE>", Items)
            For Each sItem As String In Items
                If sItem.Contains("<SITE>") Then
                    Site = New clsSite
                    Site.CreateFromXML(sItem)
                    mvarSites.Add(Site, Site.Name)
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private ReadOnly Property SitesFile() As String
        Get
            SitesFile = IO.Path.Combine(DATAPATH, "sites.xml")
        End Get
    End Property

    Public ReadOnly Property SiteCount() As Integer
        Get
            SiteCount = mvarSites.Count
        End Get
    End Property

    ''' <summary>
    ''' An unknown name gives a new, blank site that is not added to the list.
    ''' </summary>
    Public Function SiteByName(ByVal Name As String) As clsSite
        SiteByName = If(mvarSites.Contains(Name), mvarSites.Item(Name), New clsSite)
    End Function

    ''' <summary>
    ''' Positions run from 1 to SiteCount.
    ''' </summary>
    Public Function SiteByIndex(ByVal Index As Integer) As clsSite
        SiteByIndex = mvarSites.Item(Index)
    End Function

    ''' <summary>
    ''' A stored site of the same name is replaced.
    ''' </summary>
    Public Sub AddSite(ByVal Site As clsSite)
        If mvarSites.Contains(Site.Name) Then mvarSites.Remove(Site.Name)
        mvarSites.Add(Site, Site.Name)
        SaveSites()
    End Sub

    Public Sub RemoveSite(ByVal Site As clsSite)
        RemoveSite(Site.Name)
    End Sub

    Public Sub RemoveSite(ByVal Name As String)
        If mvarSites.Contains(Name) Then mvarSites.Remove(Name)
        SaveSites()
    End Sub

    Private Sub SaveSites()
        Dim sb As New System.Text.StringBuilder

        Try
            sb.AppendLine(cXML.XMLHeaderV6)
            sb.AppendLine("<SITES>")
            For Each Site As clsSite In mvarSites
                sb.Append(Site.DataAsXML)
            Next
            sb.AppendLine("</SITES>")
            cFile.WriteTextFile(SitesFile, sb.ToString, True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
End Namespace
