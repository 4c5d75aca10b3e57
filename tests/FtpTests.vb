Imports LibLorbeto
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports LibLorbetoWin.FTPUpload
Imports Xunit

''' <summary>
''' A real FTP server for the tests: Debian's pyftpdlib on 127.0.0.1 and a free port, serving a
''' temp folder that holds pub/a.txt, pub/big.bin and pub/sub/c.txt. Sites are kept in a temp
''' DATAPATH meanwhile; the site "local" points at the server with the folder "pub".
''' </summary>
Public Class FtpServer
    Implements IDisposable

    Public ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath, "ftptest" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Port As Integer
    Private ReadOnly Server As Process
    Private ReadOnly OldDataPath As String = DATAPATH

    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(Root, "srv", "pub", "sub"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Root, "data"))
        IO.File.WriteAllText(IO.Path.Combine(Root, "srv", "pub", "a.txt"), "hello" & vbCrLf)
        Dim Big(299999) As Byte
        Call New Random(1).NextBytes(Big)
        IO.File.WriteAllBytes(IO.Path.Combine(Root, "srv", "pub", "big.bin"), Big)
        IO.File.WriteAllText(IO.Path.Combine(Root, "srv", "pub", "sub", "c.txt"), "deep")

        Port = FreePort()
        Server = StartServer(String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -u user -P pass -d ""{1}"" -w", Port, IO.Path.Combine(Root, "srv")), Port)

        DATAPATH = IO.Path.Combine(Root, "data")
        cSites = New clsSites
        cSites.AddSite(New clsSite With {.Name = "local", .Address = "127.0.0.1", .Port = Port, .Login = "user", .Password = "pass", .DefaultDest = "pub"})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
        DATAPATH = OldDataPath
        IO.Directory.Delete(Root, True)
    End Sub
End Class

Public Class FtpTests
    Implements IClassFixture(Of FtpServer)

    Private ReadOnly S As FtpServer

    Public Sub New(ByVal Server As FtpServer)
        S = Server
    End Sub

    Private Function Served(ByVal Name As String) As Byte()
        Return IO.File.ReadAllBytes(IO.Path.Combine(S.Root, "srv", "pub", Name))
    End Function

    ''' <summary>
    ''' Runs DoDownload as the example does; Events gets each event's name and message in order.
    ''' </summary>
    Private Function Download(ByVal Site As String, ByVal Folder As String, ByVal Dest As String, ByVal Silent As Boolean, ByVal Events As List(Of String), ByVal ParamArray Names() As String) As Boolean
        Dim C As New clsCollection(Of String)
        For Each N As String In Names
            C.Add(N)
        Next
        Using F As New frmDownload
            AddHandler F.FTPProgress, Sub(m) Events.Add("Progress " & m)
            AddHandler F.FTPErrorMsg, Sub(m) Events.Add("Error " & m)
            AddHandler F.FTPFinished, Sub() Events.Add("Finished")
            F.Show()
            Return F.DoDownload(Site, Folder, C, Dest, False, Silent)
        End Using
    End Function

    <Fact>
    Public Sub NamedFilesArriveWholeInTheDestFolder()
        Dim Dest As String = IO.Path.Combine(S.Root, "named")
        Dim Events As New List(Of String)
        Assert.True(Download("local", "", Dest, True, Events, "a.txt", "big.bin"))
        Assert.Equal(Served("a.txt"), IO.File.ReadAllBytes(IO.Path.Combine(Dest, "a.txt")))
        Assert.Equal(Served("big.bin"), IO.File.ReadAllBytes(IO.Path.Combine(Dest, "big.bin")))
        Assert.Contains("Progress Downloading big.bin - 293kb", Events)
        Assert.Equal("Finished", Events.Last)
    End Sub

    ''' <summary>
    ''' "*" takes the relative source folder from the login folder, though DoDownload has already
    ''' changed into it, and brings its subfolders too. A folder that cannot be written is no
    ''' success.
    ''' </summary>
    <Fact>
    Public Sub StarFetchesTheWholeFolder()
        Dim Dest As String = IO.Path.Combine(S.Root, "star")
        Dim Events As New List(Of String)
        Assert.True(Download("local", "pub", Dest, True, Events, "*"))
        Assert.Equal(Served("big.bin"), IO.File.ReadAllBytes(IO.Path.Combine(Dest, "big.bin")))
        Assert.Equal("deep", IO.File.ReadAllText(IO.Path.Combine(Dest, "sub", "c.txt")))
        Assert.Equal("Finished", Events.Last)
        Assert.False(Download("local", "pub", IO.Path.Combine(Dest, "big.bin"), True, New List(Of String), "*"))
    End Sub

    <Theory>
    <InlineData("blank", "", "Error Site details incomplete - blank - download failed.")>
    <InlineData("wrongpw", "", "Error Code: 530 Message: Authentication failed.")>
    <InlineData("local", "nofolder", "Error Could not change directory to nofolder (Code: 550 Message: No such file or directory.)")>
    <InlineData("local", "", "Error Code: 550 Message: No such file or directory.")>
    Public Sub FailuresReturnFalseWithTheirMessage(ByVal Site As String, ByVal Folder As String, ByVal Message As String)
        cSites.AddSite(New clsSite With {.Name = "blank", .Address = "127.0.0.1", .Port = S.Port, .Login = "", .Password = "pass"})
        cSites.AddSite(New clsSite With {.Name = "wrongpw", .Address = "127.0.0.1", .Port = S.Port, .Login = "user", .Password = "nope"})
        Dim Events As New List(Of String)
        Assert.False(Download(Site, Folder, IO.Path.Combine(S.Root, "fail"), True, Events, "missing.txt"))
        Assert.Contains(Message, Events)
    End Sub

    <Fact>
    Public Sub NotSilentARetriedLoginFailureIsBoxedTwice()
        cSites.AddSite(New clsSite With {.Name = "wrongpw", .Address = "127.0.0.1", .Port = S.Port, .Login = "user", .Password = "nope"})
        Dim Result As Boolean = True
        Dim Boxes As List(Of String) = AnswerMessageBoxes("Retry", Sub() Result = Download("wrongpw", "", S.Root, False, New List(Of String), "a.txt"))
        Assert.False(Result)
        Assert.Equal(2, Boxes.Count)
        Assert.Contains("Could not connect to 127.0.0.1 (Code: 530", Boxes(0))
        Assert.Contains("Failed on second attempt to connect to 127.0.0.1", Boxes(1))
    End Sub

    ''' <summary>
    ''' A file missing on the server, and Retry: the retry's result is the result, and the job
    ''' finishes once. Meanwhile either the file is put there or the login stops working.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub NotSilentARetriedDownloadGivesTheRetrysResult(ByVal RetryWorks As Boolean)
        cSites.AddSite(New clsSite With {.Name = "retry", .Address = "127.0.0.1", .Port = S.Port, .Login = "user", .Password = "pass", .DefaultDest = "pub"})
        Dim Names As New clsCollection(Of String)
        Names.Add("late.txt")
        Dim Result As Boolean = Not RetryWorks
        Dim Finished As Integer = 0
        Using F As New frmDownload
            AddHandler F.FTPErrorMsg, Sub(m)
                                          If RetryWorks Then IO.File.WriteAllText(IO.Path.Combine(S.Root, "srv", "pub", "late.txt"), "late") Else cSites.SiteByName("retry").Password = "nope"
                                      End Sub
            AddHandler F.FTPFinished, Sub() Finished += 1
            F.Show()
            AnswerMessageBoxes("Retry", Sub() Result = F.DoDownload("retry", "", Names, IO.Path.Combine(S.Root, "late"), False, False))
        End Using
        IO.File.Delete(IO.Path.Combine(S.Root, "srv", "pub", "late.txt"))
        Assert.Equal(RetryWorks, Result)
        Assert.True(Finished <= 1, "FTPFinished raised " & Finished & " times")
    End Sub

    ''' <summary>
    ''' Edit on a site in the sites list, then Cancel: the site stays as it was.
    ''' </summary>
    <Fact>
    Public Sub SitesListCancelledEditKeepsTheSite()
        cSites.AddSite(New clsSite With {.Name = "kept", .Address = "kept.example", .Login = "me"})
        Using F As New LibLorbetoWin.frmMain
            F.Show()
            F.ListView1.Items.Cast(Of ListViewItem).First(Function(x) x.Text = "kept").Focused = True
            WithDialog(Of frmSite)(Sub(D) D.cmdCancel.PerformClick(), Sub() F.EditSelectedToolStripMenuItem.PerformClick())
        End Using
        Assert.Equal("kept.example", New clsSites().SiteByName("kept").Address)
        cSites.RemoveSite("kept")
    End Sub

    ''' <summary>
    ''' OK in the site form stores the edits, and they are read back by a new list, as after a
    ''' restart; removing by name is kept as well.
    ''' </summary>
    <Fact>
    Public Sub SiteFormStoresTheSiteForTheNextStart()
        Using F As New frmSite
            F.Fill(New clsSite With {.Name = "edited", .Address = "old.example"})
            Assert.Equal(DialogResult.OK, RunDialog(F, Sub()
                                                             F.txtAddress.Text = "127.0.0.1"
                                                             F.nudPort.Value = 2121
                                                             F.chkSSL.Checked = True
                                                             F.cmdOK.PerformClick()
                                                         End Sub))
        End Using
        Dim Site As clsSite = New clsSites().SiteByName("EDITED")
        Assert.Equal("127.0.0.1", Site.Address)
        Assert.Equal(2121, Site.Port)
        Assert.True(Site.UseSSL)
        cSites.RemoveSite("edited")
        Assert.Equal("", New clsSites().SiteByName("edited").Address)
    End Sub

    ''' <summary>
    ''' An upload into the relative default folder lands there, not in a folder of that name
    ''' made inside it.
    ''' </summary>
    <Fact>
    Public Sub UploadLandsInTheRelativeDefaultFolder()
        Dim Local As String = IO.Path.Combine(S.Root, "up.txt")
        IO.File.WriteAllText(Local, "up")
        Dim Files As New clsCollection(Of String)
        Files.Add(Local)
        Using F As New frmUpload
            F.Show()
            Assert.True(F.DoUpload("local", "", Files, False, True))
        End Using
        Assert.Equal("up", IO.File.ReadAllText(IO.Path.Combine(S.Root, "srv", "pub", "up.txt")))
    End Sub

    ''' <summary>
    ''' A site without a login, or a file that is not there, is no success.
    ''' </summary>
    <Theory>
    <InlineData("blank", "up2.txt")>
    <InlineData("local", "gone.txt")>
    Public Sub UploadFailuresReturnFalse(ByVal Site As String, ByVal Name As String)
        cSites.AddSite(New clsSite With {.Name = "blank", .Address = "127.0.0.1", .Port = S.Port, .Login = "", .Password = "pass"})
        IO.File.WriteAllText(IO.Path.Combine(S.Root, "up2.txt"), "up")
        Dim Files As New clsCollection(Of String)
        Files.Add(IO.Path.Combine(S.Root, Name))
        Using F As New frmUpload
            F.Show()
            Assert.False(F.DoUpload(Site, "", Files, False, True))
        End Using
    End Sub
End Class
