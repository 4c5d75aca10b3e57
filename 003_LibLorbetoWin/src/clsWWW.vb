Namespace LibLorbetoWin
''' <summary>
''' Pages of the maker's web sites, opened in the user's browser.
''' </summary>
Public Class clsWWW
    ''' <summary>
    ''' The maker's site, ending in "/". The LorbetoSite setting points it elsewhere.
    ''' </summary>
    Public ReadOnly Property SiteAddress As String
        Get
            SiteAddress = cSettings.sGet("LorbetoSite", "https://www.lorbeto.com/")
        End Get
    End Property

    Public Sub WebSiteVisit(ByVal URL As String)
        cFile.RunFile(URL)
    End Sub

    Public Sub VisitLorbetoCom(ByVal Page As String)
        WebSiteVisit(SiteAddress & Page)
    End Sub

    Public Sub VisitLorbetoComAu(ByVal Page As String)
        WebSiteVisit("https://www.lorbeto.com.au/" & Page)
    End Sub
End Class
End Namespace
