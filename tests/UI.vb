Imports Xunit

' Forms share one display, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives windows the way a user does, on the test's own thread: acts once a form is shown, and
''' answers the message boxes that come up meanwhile.
''' </summary>
Public Module UI
    ''' <summary>
    ''' Shows F as a dialog (or runs Show, which shows it) and runs Act inside its modal loop once
    ''' it is shown. A failure in Act closes the dialog and is thrown from here.
    ''' </summary>
    Public Function RunDialog(ByVal F As Form, ByVal Act As Action, Optional ByVal Show As Action = Nothing) As DialogResult
        Dim Failure As Exception = Nothing
        AddHandler F.Shown, Sub() F.BeginInvoke(Sub()
                                                     Try
                                                         Act()
                                                     Catch ex As Exception
                                                         Failure = ex
                                                         F.Close()
                                                     End Try
                                                 End Sub)
        If Show Is Nothing Then RunDialog = F.ShowDialog() Else Show() : RunDialog = F.DialogResult
        If Failure IsNot Nothing Then Throw New Exception("In the dialog: " & Failure.Message, Failure)
    End Function

    ''' <summary>
    ''' While Act runs, every message box is answered with the button whose text is Answer, and
    ''' the boxes' texts are returned in the order they came.
    ''' </summary>
    Public Function AnswerMessageBoxes(ByVal Answer As String, ByVal Act As Action) As List(Of String)
        Dim Seen As New List(Of String)
        Using T As New Timer With {.Interval = 100}
            AddHandler T.Tick, Sub()
                                   For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If F.GetType.Name.Contains("MessageBox") AndAlso F.Visible Then
                                           Seen.Add(AllText(F))
                                           Dim B As Button = ButtonOf(F, Answer)
                                           If B IsNot Nothing Then B.PerformClick() Else F.Close()
                                       End If
                                   Next
                               End Sub
            T.Start()
            Act()
        End Using
        Return Seen
    End Function

    ''' <summary>
    ''' Pumps the message queue for Seconds, so timers tick and windows paint.
    ''' </summary>
    Public Sub Pump(ByVal Seconds As Double)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do While Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' The button of F whose text (without "&amp;") is Text, or Nothing.
    ''' </summary>
    Public Function ButtonOf(ByVal F As Form, ByVal Text As String) As Button
        Return AllControls(F).OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = Text)
    End Function

    ''' <summary>
    ''' Mono's message box draws its text itself and keeps it in a private field.
    ''' </summary>
    Private Function AllText(ByVal F As Form) As String
        Dim Fields = F.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String))
        Return F.Text & " " & String.Join(" ", Fields.Select(Function(x) CStr(x.GetValue(F))))
    End Function

    ''' <summary>
    ''' What stubs/xdg-open was asked to open while Act ran, once Count things were (or 5 s).
    ''' </summary>
    Public Function Opened(ByVal Act As Action, Optional ByVal Count As Integer = 1) As String()
        Dim Log As String = IO.Path.GetTempFileName()
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", Log)
        Act()
        For i As Integer = 1 To 50
            If IO.File.ReadAllLines(Log).Length >= Count Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return IO.File.ReadAllLines(Log).Select(Function(s) s.Trim(""""c)).ToArray
    End Function

    ''' <summary>
    ''' Calls Target's protected event method Method (OnClick, OnMouseDown...) with e, as a user's
    ''' action does.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal e As EventArgs)
        Target.GetType.GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {e})
    End Sub

    ''' <summary>
    ''' A user's click on a control that has no PerformClick (a label, a link).
    ''' </summary>
    Public Sub ClickOn(ByVal C As Control)
        If TypeOf C Is LinkLabel Then
            Raise(C, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(DirectCast(C, LinkLabel).Links(0)))
        Else
            Raise(C, "OnClick", EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Runs Trigger; the first form that Find gives meanwhile (asked every 100 ms) is handed to
    ''' Answer and returned.
    ''' </summary>
    Private Function WhenOpen(ByVal Find As Func(Of Form), ByVal Answer As Action(Of Form), ByVal Trigger As Action) As Form
        Dim Found As Form = Nothing
        Using Tick As New Timer With {.Interval = 100}
            AddHandler Tick.Tick, Sub()
                Found = Find()
                If Found IsNot Nothing Then Tick.Stop() : Answer(Found)
            End Sub
            Tick.Start()
            Trigger()
        End Using
        Return Found
    End Function

    ''' <summary>
    ''' Runs Trigger, and Act on the first visible modal window of type T that it opens; that window.
    ''' </summary>
    Public Function WithDialog(Of T As Form)(ByVal Act As Action(Of T), ByVal Trigger As Action) As T
        Dim Found As Form = WhenOpen(Function() Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible And x.Modal), Sub(F) Act(CType(F, T)), Trigger)
        Assert.True(Found IsNot Nothing, GetType(T).Name & " did not open")
        Return CType(Found, T)
    End Function

    ''' <summary>
    ''' While Act runs, the first common dialog (Mono's DialogForm: a colour or file dialog) that
    ''' comes up is handed to Answer with the dialog object behind it; whether one came up.
    ''' </summary>
    Public Function AnswerCommonDialog(ByVal Answer As Action(Of Form, CommonDialog), ByVal Act As Action) As Boolean
        Dim Owner = Function(D As Form) CType(D.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(D), CommonDialog)
        Return WhenOpen(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible And x.GetType.Name = "DialogForm"), Sub(D) Answer(D, Owner(D)), Act) IsNot Nothing
    End Function

    ''' <summary>
    ''' Answers the file dialog that Trigger opens with Filename.
    ''' </summary>
    Public Sub ChooseFile(ByVal Filename As String, ByVal Trigger As Action)
        Assert.True(AnswerCommonDialog(Sub(D, C)
                                           AllControls(D).OfType(Of ComboBox).First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = Filename
                                           If ButtonOf(D, "Save") IsNot Nothing Then ButtonOf(D, "Save").PerformClick() Else ButtonOf(D, "Open").PerformClick()
                                       End Sub, Trigger), "the file dialog did not open")
    End Sub

    ''' <summary>
    ''' Runs a program to its end, this thread keeping the windows going meanwhile; its output.
    ''' </summary>
    Public Function Run(ByVal Program As String, ByVal Args As String) As String
        Using P As Process = Process.Start(New ProcessStartInfo(Program, Args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Output = P.StandardOutput.ReadToEndAsync
            Do Until P.HasExited
                Pump(0.05)
            Loop
            Pump(0.3)
            Return Output.Result
        End Using
    End Function

    ''' <summary>
    ''' What Act writes to the console.
    ''' </summary>
    Public Function ConsoleOf(ByVal Act As Action) As String
        Dim Out As New IO.StringWriter, OldOut As IO.TextWriter = Console.Out
        Console.SetOut(Out)
        Try
            Act()
        Finally
            Console.SetOut(OldOut)
        End Try
        Return Out.ToString
    End Function

    Public Function FreePort() As Integer
        Dim L As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        L.Start()
        FreePort = CType(L.LocalEndpoint, Net.IPEndPoint).Port
        L.Stop()
    End Function

    ''' <summary>
    ''' Starts a server (Debian's python3 with Args) and waits, 10 s at most, until Port listens.
    ''' </summary>
    Public Function StartServer(ByVal Args As String, ByVal Port As Integer) As Process
        StartServer = Process.Start(New ProcessStartInfo("/usr/bin/python3", Args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        StartServer.BeginOutputReadLine()
        StartServer.BeginErrorReadLine()
        For i As Integer = 1 To 100
            Try
                Using C As New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Function
End Module
