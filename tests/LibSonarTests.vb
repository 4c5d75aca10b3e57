Imports LibSonar
Imports Xunit

''' <summary>
''' Tests of the LibSonar project store: works, markets and submissions are added, looked up,
''' changed, deleted, saved to XML and loaded back, and the example console program is run against a
''' project file.
''' </summary>
Public Class LibSonarTests

    ''' <summary>
    ''' Only Title is set; IDCode is left for AddWork to assign, as the later tests read it after
    ''' the add.
    ''' </summary>
    Private Function NewWork(ByVal Title As String) As clsWork
        Dim W As New clsWork
        W.Title = Title
        Return W
    End Function

    ''' <summary>
    ''' Fills every submission field these tests read, leaving IDCode for AddSub to assign.
    ''' </summary>
    Private Function NewSub(ByVal WorkID As Integer, ByVal MarketID As Integer, ByVal Sent As Date, ByVal Payment As Double, ByVal Sale As Boolean, ByVal Published As Boolean) As clsSub
        Dim S As New clsSub
        S.WorkID = WorkID : S.MarketID = MarketID : S.DateSent = Sent
        S.Payment = Payment : S.Sale = Sale : S.Published = Published
        Return S
    End Function

    <Fact>
    Public Sub ExampleKeepsAProjectInItsFile()
        ' GetTempFileName creates an empty file, and deleting it leaves a path with no file, so
        ' the first Main call starts from no project file.
        Dim File As String = IO.Path.GetTempFileName()
        IO.File.Delete(File)
        Dim Out As String = ConsoleOf(Sub()
                                          Assert.Equal(0, SonarExample.Program.Main({File, "add", "work", "Title=Wind & Rain", "Words=1200"}))
                                          ' The title is looked up in a different case from the
                                          ' one it was added with, so the find must match without
                                          ' regard to case.
                                          Assert.Equal(0, SonarExample.Program.Main({File, "find", "work", "wind & rain"}))
                                      End Sub)
        ' Splitting on both CR and LF and dropping empties leaves one entry per printed line: the
        ' ID that add printed, then the ID that find printed.
        Dim Lines() As String = Out.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(Lines(0), Lines(1))
        Dim P As New clsProject
        ' Reading the file back shows the project was written to disk, with Words kept as the
        ' string "1200".
        Assert.True(P.CreateFromXML(IO.File.ReadAllText(File)))
        Assert.Equal("1200", P.WorkByID(CInt(Lines(0))).Words)
    End Sub

    <Fact>
    Public Sub KeepsMarketsWorksAndSubmissions()
        Dim P As New clsProject
        Dim M As New clsMarket
        M.Title = "Quarterly"
        P.AddMarket(M)
        Dim W1 As clsWork = NewWork("First"), W2 As clsWork = NewWork("Second")
        P.AddWork(W1) : P.AddWork(W2)
        Dim S As clsSub = NewSub(W1.IDCode, M.IDCode, #3/1/2024#, 10, False, False)
        P.AddSub(S)

        Assert.True(M.IDCode > 0 And W1.IDCode > 0 And S.IDCode > 0)
        ' Indexes are 1-based and follow the order of adding, so index 2 is the second work added.
        Assert.Same(W2, P.WorkByIndex(2))
        Assert.Same(M, P.MarketByID(M.IDCode))
        Assert.Same(S, P.SubByIndex(1))
        ' Title lookups ignore case, and a title that is not there gives -1 rather than an error.
        Assert.Equal(W2.IDCode, P.WorkIDByTitle("SECOND"))
        Assert.Equal(M.IDCode, P.MarketIDByTitle("quarterly"))
        Assert.Equal(-1, P.WorkIDByTitle("Third"))

        ' A different object with W1's IDCode replaces W1: the count stays at 2, and the
        ' replacement ends up at index 2, behind W2, which moves to index 1.
        Dim Changed As New clsWork
        Changed.IDCode = W1.IDCode : Changed.Title = "First, revised"
        P.UpdateWork(Changed)
        Assert.Equal(2, P.WorkCount)
        Assert.Equal("First, revised", P.WorkByID(W1.IDCode).Title)
        Assert.Same(Changed, P.WorkByIndex(2))

        P.DeleteWorkByID(W2.IDCode) : P.DeleteMarketByID(M.IDCode) : P.DeleteSubByID(S.IDCode)
        Assert.Equal(1, P.WorkCount)
        Assert.Equal(0, P.MarketCount)
        Assert.Equal(0, P.SubCount)
        ' A lookup by a deleted ID gives back an object titled "Unknown" rather than Nothing.
        Assert.Equal("Unknown", P.WorkByID(W2.IDCode).Title)
        Assert.Equal("Unknown", P.MarketByID(M.IDCode).Title)
    End Sub

    <Fact>
    Public Sub RemovingByIndexReachesTheLastItem()
        Dim Works As New clsWorks, Markets As New clsMarkets, Subs As New clsSubs
        Works.AddWork(NewWork("Only"))
        Markets.AddMarket(New clsMarket)
        Subs.AddSub(New clsSub)
        ' Removing index 1 from a one-item collection must empty it, so the last valid index is
        ' the count itself.
        Works.RemoveWorkByIndex(1) : Markets.RemoveMarketByIndex(1) : Subs.RemoveSubByIndex(1)
        Assert.Equal(0, Works.Count + Markets.Count + Subs.Count)
    End Sub

    <Fact>
    Public Sub SavedProjectLoadsBackWithEveryField()
        Dim P As New clsProject
        Dim M As New clsMarket
        ' Each value holds &, <, >, a quote or a line break, so the round trip below shows that
        ' the XML escapes them and restores them; M(i) sets the four address lines.
        M.Title = "Tom & Jerry's <Review>" : M.Editor = "Ed <ed@x>" : M.Email = "a@b" : M.Phone = "1 & 2"
        M.Fax = "f" : M.URL = "http://x/?a=1&b=2" : M.Comments = "line 1" & vbNewLine & "line 2"
        ' The 123 milliseconds check that LastUpdated keeps sub-second precision through the save
        ' and load.
        M.Guidelines = "g" : M.LastUpdated = New Date(2023, 7, 8, 9, 10, 11, 123)
        For i As Integer = 1 To 4 : M(i) = "Address " & i & " &" : Next
        P.AddMarket(M)
        Dim W As New clsWork
        W.Title = "A < B" : W.Description = "d & e" : W.Genre = "SF" : W.Words = "5,000"
        W.Filename = "C:\x.doc" : W.ImageFile = "i.png" : W.Comments = ">c<" : W.Trunked = True
        P.AddWork(W)
        ' 0.1 + 0.2 is not exactly 0.3 as a Double, so the equality at the end holds only if the
        ' payment is saved and read back to the same bits; Sale = True makes W2.EverSold true
        ' after the load.
        P.AddSub(NewSub(W.IDCode, M.IDCode, New Date(2024, 2, 29, 13, 14, 15), 0.1 + 0.2, True, False))
        P.SubByIndex(1).Dateback = New Date(2024, 4, 1) : P.SubByIndex(1).Comments = "<&>"

        Dim Xml As String = P.DataAsXML
        Assert.Contains("<SONAR3>", Xml)
        Dim Q As New clsProject
        Assert.True(Q.CreateFromXML(Xml))
        ' Saving the loaded project must give exactly the text it was loaded from.
        Assert.Equal(Xml, Q.DataAsXML)

        Dim M2 As clsMarket = Q.MarketByID(M.IDCode)
        Assert.Equal({M.Title, M.Editor, M.Phone, M.URL, M.Comments, M(4)}, {M2.Title, M2.Editor, M2.Phone, M2.URL, M2.Comments, M2(4)})
        Assert.Equal(M.LastUpdated, M2.LastUpdated)
        Dim W2 As clsWork = Q.WorkByID(W.IDCode)
        Assert.Equal({W.Title, W.Description, W.Words, W.Filename, W.Comments}, {W2.Title, W2.Description, W2.Words, W2.Filename, W2.Comments})
        Assert.True(W2.Trunked)
        Assert.True(W2.EverSold)
        Dim S2 As clsSub = Q.SubByIndex(1)
        Assert.Equal(New Date(2024, 2, 29, 13, 14, 15), S2.DateSent)
        Assert.Equal(New Date(2024, 4, 1), S2.Dateback)
        Assert.Equal(0.1 + 0.2, S2.Payment)
        Assert.Equal("<&>", S2.Comments)
    End Sub

    <Fact>
    Public Sub LoadingReplacesWhatWasThere()
        Dim P As New clsProject
        P.AddWork(NewWork("Old"))
        Dim Work As String = P.WorkByIndex(1).DataAsXML
        ' Repeating the work's own XML inside the project's XML gives the same work ID twice.
        Dim Twice As String = P.DataAsXML.Replace(Work, Work & Work)
        ' Loading an empty project's XML succeeds and removes the work that was there.
        Assert.True(P.CreateFromXML(New clsProject().DataAsXML))
        Assert.Equal(0, P.WorkCount)
        Assert.False(P.CreateFromXML(Twice), "a work ID given twice fails the load")
    End Sub

    <Fact>
    Public Sub WorkFiguresComeFromItsSubmissions()
        Dim P As New clsProject
        Dim W As clsWork = NewWork("W"), Other As clsWork = NewWork("Other")
        P.AddWork(W) : P.AddWork(Other)
        ' W's three submissions are sent Jan 5 (sale, 50), Mar 5 (0) and Feb 5 (20, published);
        ' Other's Dec 5 submission must not be counted for W.
        P.AddSub(NewSub(W.IDCode, 1, #1/5/2024#, 50, True, False))
        Dim Latest As clsSub = NewSub(W.IDCode, 2, #3/5/2024#, 0, False, False)
        P.AddSub(Latest)
        P.AddSub(NewSub(W.IDCode, 3, #2/5/2024#, 20, False, True))
        P.AddSub(NewSub(Other.IDCode, 1, #12/5/2024#, 99, True, True))

        Assert.Equal(3, P.SubbedCount(W.IDCode))
        Assert.Equal(1, P.SalesCount(W.IDCode))
        ' 70 = 50 + 0 + 20: the value adds the Payment of every submission of W, including the one
        ' that is not a sale, while SalesCount counts only the one with Sale set.
        Assert.Equal(70.0, P.SalesValue(W.IDCode))
        ' Latest goes by DateSent, not by the order of adding: the Mar 5 submission was added
        ' second.
        Assert.Same(Latest, P.LatestSubForWork(W.IDCode))
        Assert.True(W.EverSold And W.EverPublished)
        Assert.Equal(0, P.SubbedCount(12345))
        ' For an unknown work, a blank submission with IDCode 0 comes back, not Nothing.
        Assert.Equal(0, P.LatestSubForWork(12345).IDCode)

        Dim Sold As clsSub = P.SubByIndex(1)
        Sold.Sale = False
        ' Clearing Sale and deleting market 3's submission (the only published one) turn both
        ' flags off, so they follow the current submissions; Other's market 1 submission keeps its
        ' own flags.
        P.UpdateSub(Sold)
        P.DeleteSubsBelongingToMarket(3)
        Assert.False(W.EverSold Or W.EverPublished)
        Assert.True(Other.EverSold And Other.EverPublished)
    End Sub

    <Fact>
    Public Sub DeletesTheSubmissionsOfAWorkOrAMarket()
        Dim P As New clsProject
        For i As Integer = 1 To 6
            ' For i = 1 to 6 the work IDs are 20, 10, 20, 10, 20, 10 and the market IDs are 7, 7,
            ' 7, 8, 8, 8; removing work 10 leaves i = 1, 3, 5, and removing market 7 then leaves
            ' only i = 5.
            P.AddSub(NewSub(If(i Mod 2 = 0, 10, 20), If(i <= 3, 7, 8), #1/1/2024#, 1, False, False))
        Next
        P.DeleteSubsBelongingToWork(10)
        Assert.Equal(3, P.SubCount)
        For Each S As clsSub In P.Subs : Assert.Equal(20, S.WorkID) : Next
        P.DeleteSubsBelongingToMarket(7)
        Assert.Equal(1, P.SubCount)
        Assert.Equal(8, P.SubByIndex(1).MarketID)
    End Sub
End Class
