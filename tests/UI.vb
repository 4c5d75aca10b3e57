Imports Xunit

' Forms share one display, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives windows the way a user does, on the test's own thread: acts once a form is shown, and
''' answers the message boxes that come up meanwhile.
''' </summary>
Public Module UI
    ''' <summary>
    ''' Shows F as a dialog and runs Act inside its modal loop once it is shown. A failure in Act
    ''' closes the dialog and is thrown from here.
    ''' </summary>
    Public Function RunDialog(ByVal F As Form, ByVal Act As Action) As DialogResult
        Dim Failure As Exception = Nothing
        AddHandler F.Shown, Sub() F.BeginInvoke(Sub()
                                                     Try
                                                         Act()
                                                     Catch ex As Exception
                                                         Failure = ex
                                                         F.Close()
                                                     End Try
                                                 End Sub)
        RunDialog = F.ShowDialog()
        If Failure IsNot Nothing Then Throw New Exception("In the dialog: " & Failure.Message, Failure)
    End Function

    ''' <summary>
    ''' While Act runs, every message box is answered with the button whose text (without "&amp;")
    ''' is Answer, and the boxes' texts are returned in the order they came.
    ''' </summary>
    Public Function AnswerMessageBoxes(ByVal Answer As String, ByVal Act As Action) As List(Of String)
        Dim Seen As New List(Of String)
        Using T As New Timer With {.Interval = 100}
            AddHandler T.Tick, Sub()
                                   For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If F.GetType.Name.Contains("MessageBox") AndAlso F.Visible Then
                                           Seen.Add(AllText(F))
                                           Dim B As Button = AllControls(F).OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = Answer)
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
    ''' A user's click on a control that has no PerformClick (a label, a link).
    ''' </summary>
    Public Sub ClickOn(ByVal C As Control)
        If TypeOf C Is LinkLabel Then
            Dim L As LinkLabel = DirectCast(C, LinkLabel)
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(L, {New LinkLabelLinkClickedEventArgs(L.Links(0))})
        Else
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {EventArgs.Empty})
        End If
    End Sub

    ''' <summary>
    ''' Runs Trigger, and Act on the first visible modal window of type T that it opens; that window.
    ''' </summary>
    Public Function WithDialog(Of T As Form)(ByVal Act As Action(Of T), ByVal Trigger As Action) As T
        Dim Found As T = Nothing
        Using Tick As New Timer With {.Interval = 100}
            AddHandler Tick.Tick, Sub()
                Found = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible And x.Modal)
                If Found IsNot Nothing Then Tick.Stop() : Act(Found)
            End Sub
            Tick.Start()
            Trigger()
        End Using
        Assert.True(Found IsNot Nothing, GetType(T).Name & " did not open")
        Return Found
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

    ''' <summary>
    ''' Answers the file dialog (Mono's DialogForm) that Trigger opens with Filename.
    ''' </summary>
    Public Sub ChooseFile(ByVal Filename As String, ByVal Trigger As Action)
        Dim Done As Boolean = False
        Using Tick As New Timer With {.Interval = 100}
            AddHandler Tick.Tick, Sub()
                Dim D As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible And x.GetType.Name = "DialogForm")
                If D Is Nothing Then Exit Sub
                Tick.Stop()
                Done = True
                AllControls(D).OfType(Of ComboBox).First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = Filename
                AllControls(D).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save" Or b.Text.Replace("&", "") = "Open").PerformClick()
            End Sub
            Tick.Start()
            Trigger()
        End Using
        Assert.True(Done, "the file dialog did not open")
    End Sub
End Module
