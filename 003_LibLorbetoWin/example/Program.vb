''' <summary>
''' Runs one job of LibLorbetoWin the way a program calls it: WinExample JOB [INPUT...]. Settings
''' are kept in settings.ini, beside the program when one stands there, else in its local
''' application data folder; the log goes beside them. Results are printed.
''' </summary>
Public Module Program
    Public Function Main(ByVal Args() As String) As Integer
        SETTINGS_FILE = cSettings.AutoSettingsFile
        DATAPATH = cFile.PathOnly(SETTINGS_FILE)
        cFile.MkMissingDir(DATAPATH)
        cLog.OverrideLogFilename(IO.Path.Combine(DATAPATH, "log.txt"))
        cSettings.LoadSettings(SETTINGS_FILE)
        Dim Job As String = If(Args.Length > 0, Args(0), "")
        Dim Input() As String = Args.Skip(1).ToArray

        Select Case Job
            Case "about"
                ' [hide-donate | register URL PROGNAME]
                Using F As New frmAbout
                    If Input.Length > 0 AndAlso Input(0) = "hide-donate" Then F.HideDonate()
                    If Input.Length > 2 AndAlso Input(0) = "register" Then F.ChangeDonateToRegister(Input(1), Input(2))
                    F.ShowDialog()
                End Using
            Case "splash"
                ' TITLE ABOUT STATUS...: each status shows for a second, then the splash hides
                Using F As New frmSplash(Input(0), Input(1))
                    F.Show()
                    For Each Status As String In Input.Skip(2)
                        F.UpdateSplash(Status)
                        cDelay.Delay(1)
                    Next
                    F.DoHide()
                End Using
            Case "password"
                ' [confirm]
                Using F As New frmPassword(True, "Enter the password", Input.Contains("confirm"))
                    F.ShowDialog()
                    Console.WriteLine("Cancelled=" & F.Cancelled & " Remember=" & F.Remember & " Password=" & F.Password)
                End Using
            Case "fontsize"
                Using F As New frmSetFontSize
                    F.ShowDialog()
                    Console.WriteLine("UIFont=" & cUIFont.UIFont.Size & " OverrideFormFont=" & cSettings.sGet("OverrideFormFont", False))
                End Using
            Case "substitutions"
                ' FILE: the pairs are read from it, edited, and written back
                Dim Xml As String = ""
                cFile.ReadTextAuto(Input(0), Xml, True)
                Using F As New frmSubstitutions(Xml)
                    If F.ShowDialog = DialogResult.OK Then cFile.WriteTextFile(Input(0), F.DataAsXML, True)
                    Console.Write(F.DataAsXML)
                End Using
            Case "textviewer"
                ' TEXT [MORE...]: the first replaces the text, the others are appended
                Using F As New frmTextViewer
                    F.DataToForm(Input(0))
                    For Each More As String In Input.Skip(1)
                        F.AppendToForm(More)
                    Next
                    F.ShowDialog()
                End Using
            Case "error"
                ' MESSAGE [HELPPAGE]
                Dim cErr As New clsShowError
                cErr.ShowErr(Input(0), Reflection.MethodBase.GetCurrentMethod, If(Input.Length > 1, Input(1), ""))
            Case "help"
                ' [PAGE]: a page of the help folder beside the program
                Dim cHelp As New clsHelp
                If Input.Length > 0 Then cHelp.ShowHelp(Input(0)) Else cHelp.ShowHelp()
            Case "report"
                ' TITLE CELL...: a one-row table report, written to a file and opened
                Dim R As New clsReportAsHtml(Input(0))
                R.AddTitle()
                R.OpenTable()
                R.OpenRow()
                For Each Cell As String In Input.Skip(1)
                    R.AddCell(Cell)
                Next
                R.CloseRow()
                R.CloseTable()
                R.AddFooter("WinExample")
                R.Show()
            Case "download"
                ' URL FILE
                Dim Net As New clsInternet
                Console.WriteLine("Downloaded=" & Net.DownloadFile(cSettings, Input(0), Input(1), False))
            Case "fetch"
                ' URL
                Dim Net As New clsInternet
                Console.Write(Net.DownloadToString(cSettings, Input(0)))
            Case "window"
                ' A window with a list whose size, place and columns are kept between runs
                Using F As New Form With {.Text = "Kept window", .StartPosition = FormStartPosition.Manual}
                    Dim L As New ListView With {.View = View.Details, .Dock = DockStyle.Fill}
                    L.Columns.Add("Name", 120)
                    L.Columns.Add("Value", 80)
                    F.Controls.Add(L)
                    cSettingsW.ReadWindowSettings("Example", F, False)
                    cSettingsW.ReadColumnSettings("Example", L)
                    F.ShowDialog()
                    cSettingsW.StoreWindowSettings("Example", F)
                    cSettingsW.StoreColumnSettings("Example", L)
                    Console.WriteLine("Size=" & F.Width & "x" & F.Height & " Columns=" & L.Columns(0).Width & "," & L.Columns(1).Width)
                End Using
            Case "formfont"
                ' FONTNAME: a window whose font menu lists the fonts, the current one ticked
                Using F As New Form With {.Text = "Form font"}
                    Dim Menu As New MenuStrip, mnuFont As New ToolStripMenuItem("Font")
                    Menu.Items.Add(mnuFont)
                    F.Controls.Add(Menu)
                    F.Controls.Add(New TextBox With {.Name = "txtSample", .Text = "Sample", .Top = 40})
                    Dim cFont As New clsFormFont
                    cFont.SetFormFont(F, New Font(Input(0), 11), True, True)
                    cFont.FillFontMenu(mnuFont)
                    cFont.TickCurrentFont(mnuFont)
                    F.ShowDialog()
                    Console.WriteLine("Font=" & F.Font.Name & " Ticked=" & String.Join(",", mnuFont.DropDownItems.Cast(Of ToolStripMenuItem).Where(Function(m) m.Checked).Select(Function(m) m.Text)))
                End Using
            Case "drawing"
                ' DONE TOTAL TEXT...: a picture box with the text printed line by line and a progress bar
                Using F As New Form With {.Text = "Drawing", .Width = 420, .Height = 300}
                    Dim Pic As New PictureBox With {.Dock = DockStyle.Fill}, Bar As New PictureBox With {.Dock = DockStyle.Bottom, .Height = 24}
                    F.Controls.Add(Pic)
                    F.Controls.Add(Bar)
                    F.Show()
                    Dim cPic As New clsPicBox(Pic, Color.White)
                    For Each Line As String In Input.Skip(2)
                        cPic.Print(Line)
                    Next
                    cPic.Line(10, 200, 200, 200, Color.Red)
                    Dim cProgress As New clsProgress
                    cProgress.ShowProgressPercentForced(Bar, CLng(Input(0)), CLng(Input(1)))
                    F.Hide()
                    F.ShowDialog()
                End Using
            Case "print"
                ' TEXT: printed through a preview controller; prints the number of pages
                Dim Doc As New Drawing.Printing.PrintDocument
                Dim Preview As New Drawing.Printing.PreviewPrintController
                Doc.PrintController = Preview
                Dim cPrint As New clsPrint
                cPrint.PrintText(Doc, Input(0))
                Console.WriteLine("Pages=" & Preview.GetPreviewPageInfo.Length)
            Case "menu"
                ' A menu whose items are switched off, then on again
                Dim mnuFile As New ToolStripMenuItem("File")
                mnuFile.DropDownItems.Add("Open")
                mnuFile.DropDownItems.Add(New ToolStripSeparator)
                mnuFile.DropDownItems.Add("Quit")
                Dim cMenu As New clsMenuSubs
                cMenu.DisableDropdownItems(mnuFile)
                Console.WriteLine("Disabled: Open=" & mnuFile.DropDownItems(0).Enabled & " Quit=" & mnuFile.DropDownItems(2).Enabled)
                cMenu.EnableDropdownItems(mnuFile)
                Console.WriteLine("Enabled: Open=" & mnuFile.DropDownItems(0).Enabled & " Quit=" & mnuFile.DropDownItems(2).Enabled)
            Case "instance"
                Dim cInstance As New clsInstance
                Console.WriteLine("AlreadyRunning=" & cInstance.IsAlreadyRunning)
            Case "highlight"
                ' TEXT
                Dim T As New TextBox With {.Text = Input(0)}
                Dim cText As New clsText
                cText.HighlightText(T)
                Console.WriteLine("Selected=" & T.SelectedText)
            Case "delay"
                ' SECONDS
                Dim Started As Date = Now
                cDelay.Delay(CSng(Input(0)))
                Console.WriteLine("Waited=" & Math.Round((Now - Started).TotalSeconds, 1))
            Case "grid", "grid-frame", "grid-widths" : ExampleGrid.Run(Job, Input)
            Case "theme", "themed-form" : ThemeJobs.Run(Job, Input)
            Case "ftpsite", "ftpget" : ExampleFTP.Run(Job, Input)
            Case "update" : ExampleUpdater.Run(Input) ' [beta] [quiet]
            Case Else
                Console.Error.WriteLine("Jobs: about, splash, password, fontsize, formfont, substitutions, textviewer, error, help, report, drawing, print, menu, instance, highlight, delay, download, fetch, window, grid, grid-frame, grid-widths, theme, themed-form, ftpsite, ftpget, update")
                Return 2
        End Select

        cSettings.SaveSettings(SETTINGS_FILE)
        cLog.WriteActionsToLog()
        Return 0
    End Function
End Module
