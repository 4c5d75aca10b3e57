Imports LibSonar

''' <summary>
''' Runs one command on a SONAR3 project file through clsProject, prints the result and writes
''' the file back when the command changed it. Usage: SonarExample FILE COMMAND [ARGS], where
''' KIND is market, work or sub and fields are given as Name=Value (e.g. Title=Wind):
'''   add KIND Field=Value...      update KIND ID Field=Value...   delete KIND ID
'''   get KIND ID                  at KIND POSITION               find market|work TITLE
'''   figures WORKID               delete-subs work|market ID     show
''' </summary>
Public Module Program
    ''' <summary>
    ''' Returns 0 on success, 1 when an existing file cannot be loaded, and 2 for a usage error or
    ''' an unknown command. Every command loads the whole file first, and a command that changes the
    ''' project writes the whole project back.
    ''' </summary>
    Function Main(ByVal Args() As String) As Integer
        Dim Project As New clsProject
        ' Starts True so that every branch of the outer Select except Case Else counts as a change
        ' and leads to the write at the end.
        Dim Changed As Boolean = True

        If Args.Length < 2 Then
            Console.Error.WriteLine("Usage: SonarExample FILE COMMAND [ARGS]")
            Return 2
        End If
        ' AndAlso skips loading when the file is missing, so the project starts empty and a
        ' changing command then creates the file.
        If IO.File.Exists(Args(0)) AndAlso Not Project.CreateFromXML(IO.File.ReadAllText(Args(0))) Then
            Console.Error.WriteLine("Could not load " & Args(0))
            Return 1
        End If

        ' The key is the command and its kind, e.g. "update work 5 Title=Wind" gives "update
        ' work", while "show" alone stays "show".
        Select Case Args(1) & If(Args.Length > 2, " " & Args(2), "")
            Case "add market", "update market"
                ' If() evaluates only the chosen branch, so an add never parses Args(3). An update
                ' reads the ID there and its fields start at 4; an add's fields start at 3.
                Dim M As clsMarket = If(Args(1) = "add", New clsMarket, Project.MarketByID(CInt(Args(3))))
                SetFields(M, Args, If(Args(1) = "add", 3, 4))
                If Args(1) = "add" Then Project.AddMarket(M) Else Project.UpdateMarket(M)
                Console.WriteLine(M.IDCode)
            Case "add work", "update work"
                Dim W As clsWork = If(Args(1) = "add", New clsWork, Project.WorkByID(CInt(Args(3))))
                SetFields(W, Args, If(Args(1) = "add", 3, 4))
                If Args(1) = "add" Then Project.AddWork(W) Else Project.UpdateWork(W)
                Console.WriteLine(W.IDCode)
            Case "add sub", "update sub"
                Dim S As clsSub = If(Args(1) = "add", New clsSub, Project.SubByID(CInt(Args(3))))
                SetFields(S, Args, If(Args(1) = "add", 3, 4))
                If Args(1) = "add" Then Project.AddSub(S) Else Project.UpdateSub(S)
                Console.WriteLine(S.IDCode)
            Case "delete market"
                Project.DeleteMarketByID(CInt(Args(3)))
            Case "delete work"
                Project.DeleteWorkByID(CInt(Args(3)))
            Case "delete sub"
                Project.DeleteSubByID(CInt(Args(3)))
            Case "delete-subs work"
                Project.DeleteSubsBelongingToWork(CInt(Args(3)))
            Case "delete-subs market"
                Project.DeleteSubsBelongingToMarket(CInt(Args(3)))
            Case Else
                Changed = False
                ' Same key as the outer Select. These commands only read, and Changed has just
                ' been set False, so the file is not rewritten.
                Select Case Args(1) & If(Args.Length > 2, " " & Args(2), "")
                    Case "get market" : Console.Write(Project.MarketByID(CInt(Args(3))).DataAsXML & vbNewLine)
                    Case "get work" : Console.Write(Project.WorkByID(CInt(Args(3))).DataAsXML)
                    Case "get sub" : Console.Write(Project.SubByID(CInt(Args(3))).DataAsXML)
                    Case "at market" : Console.Write(Project.MarketByIndex(CInt(Args(3))).DataAsXML & vbNewLine)
                    Case "at work" : Console.Write(Project.WorkByIndex(CInt(Args(3))).DataAsXML)
                    Case "at sub" : Console.Write(Project.SubByIndex(CInt(Args(3))).DataAsXML)
                    Case "find market" : Console.WriteLine(Project.MarketIDByTitle(Args(3)))
                    Case "find work" : Console.WriteLine(Project.WorkIDByTitle(Args(3)))
                    Case "show" : Console.Write(Project.DataAsXML)
                    Case Else
                        ' "figures" carries the work ID as its second word, so its key, e.g.
                        ' "figures 7", matches no case above and lands here.
                        If Args(1) <> "figures" Then
                            Console.Error.WriteLine("Unknown command: " & String.Join(" ", Args, 1, Args.Length - 1))
                            Return 2
                        End If
                        Dim WorkID As Integer = CInt(Args(2))
                        Console.WriteLine("SubbedCount=" & Project.SubbedCount(WorkID))
                        Console.WriteLine("SalesCount=" & Project.SalesCount(WorkID))
                        Console.WriteLine("SalesValue=" & Project.SalesValue(WorkID))
                        Console.WriteLine("LatestSub=" & Project.LatestSubForWork(WorkID).IDCode)
                        Console.WriteLine("EverSold=" & Project.WorkByID(WorkID).EverSold)
                        Console.WriteLine("EverPublished=" & Project.WorkByID(WorkID).EverPublished)
                End Select
        End Select

        ' The whole project is serialized again, not just the item the command touched.
        If Changed Then IO.File.WriteAllText(Args(0), Project.DataAsXML)
        Return 0
    End Function

    ''' <summary>
    ''' Sets each Name=Value argument from First on as a property of Item; Address1 to Address4
    ''' set a market's address lines.
    ''' </summary>
    Private Sub SetFields(ByVal Item As Object, ByVal Args() As String, ByVal First As Integer)
        ' Each argument from First on is one Name=Value pair.
        For i As Integer = First To Args.Length - 1
            ' The limit of 2 splits only at the first "=", so "Title=a=b" sets Title to "a=b".
            Dim Pair() As String = Args(i).Split(New Char() {"="c}, 2)
            ' "Address3=Main St" gives Substring(7) = "3", so the text goes to Item.Address(3).
            If Pair(0).StartsWith("Address") Then
                Item.Address(CInt(Pair(0).Substring(7))) = Pair(1)
            Else
                ' Item is typed Object, so the property is found by name at run time and the value
                ' is handed to its setter as text.
                CallByName(Item, Pair(0), CallType.Let, Pair(1))
            End If
        Next
    End Sub
End Module
