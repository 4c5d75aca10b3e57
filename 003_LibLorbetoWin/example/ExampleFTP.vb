Imports LibLorbetoWin.FTPUpload

''' <summary>
''' The FTP jobs of the example.
''' ftpsite NAME ADDRESS PORT LOGIN PASSWORD [FOLDER [ssl]]: stores a site in the sites file in
''' DATAPATH, replacing one of that name.
''' ftpget SITE FOLDER DEST NAME... : downloads the named files, or the whole FOLDER for "*", from a
''' stored site into DEST through the download window, printing its messages and the result.
''' </summary>
Public Module ExampleFTP
    Public Sub Run(ByVal Job As String, ByVal Input() As String)
        If Job = "ftpsite" Then
            Dim Site As New clsSite With {.Name = Input(0), .Address = Input(1), .Port = CInt(Input(2)), .Login = Input(3), .Password = Input(4)}
            If Input.Length > 5 Then Site.DefaultDest = Input(5)
            Site.UseSSL = Input.Length > 6 AndAlso Input(6) = "ssl"
            cSites.AddSite(Site)
            Console.WriteLine("Stored " & Site.Name & "; sites: " & cSites.SiteCount)
        Else
            Dim Names As New LibLorbeto.clsCollection(Of String)
            For Each Name As String In Input.Skip(3)
                Names.Add(Name)
            Next
            Using F As New frmDownload
                AddHandler F.FTPProgress, Sub(Message) Console.WriteLine(Message)
                AddHandler F.FTPErrorMsg, Sub(Message) Console.WriteLine("Error: " & Message)
                AddHandler F.FTPFinished, Sub() Console.WriteLine("Finished")
                F.Show()
                Console.WriteLine("Downloaded=" & F.DoDownload(Input(0), Input(1), Names, Input(2), False, True))
            End Using
        End If
    End Sub
End Module
