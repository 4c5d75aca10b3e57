Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
''' <summary>
''' Wraps a shared LibLorbeto.clsSettings store. Every key is Prefix plus a fixed suffix, so the
''' store and read calls for one window or list must use the same Prefix.
''' </summary>
Public Class clsSettingsWin
    Dim LocalSettings As LibLorbeto.SJSettings.clsSettings
    ''' <summary>
    ''' Only the reference is kept, so writes made here go to the caller's settings object.
    ''' </summary>
    Sub New(ByRef SettingsClass As LibLorbeto.SJSettings.clsSettings)
        LocalSettings = SettingsClass
    End Sub
    ''' <summary>
    ''' Tests if a setting with the given "SettingTitle" is present.
    ''' </summary>
    ''' <param name="SettingTitle"></param>
    ''' <returns></returns>
    Public Function IsSettingPresent(SettingTitle As String) As Boolean
        IsSettingPresent = LocalSettings.isSettingPresent(SettingTitle)
    End Function
    ''' <summary>
    ''' Looks for and suggests a location to save a default settings file.
    ''' </summary>
    ''' <returns></returns>
    Public Function AutoSettingsFile() As String
        Dim cFind As New clsFindSettingsFolder
        ' The default name is both the file searched for and the file name appended, so the result
        ' ends in settings.ini.
        AutoSettingsFile = System.IO.Path.Combine(cFind.FindSettingsFolder("settings.ini", False), "settings.ini")
    End Function
    ''' <summary>
    ''' Looks for and suggests a location to save a named settings file.
    ''' </summary>
    ''' <param name="SuggestedFilename"></param>
    ''' <returns></returns>
    Public Function AutoSettingsFile(SuggestedFilename As String) As String
        Dim cFind As New clsFindSettingsFolder
        AutoSettingsFile = System.IO.Path.Combine(cFind.FindSettingsFolder(SuggestedFilename, False), SuggestedFilename)
    End Function
    ''' <summary>
    ''' Takes a given suggested filename and looks for a suitable location to put this file.
    ''' </summary>
    ''' <param name="ContainsThisFilename"></param>
    ''' <returns></returns>
    Public Function AutoSettingsFolder(ContainsThisFilename As String) As String
        Dim cFind As New clsFindSettingsFolder
        AutoSettingsFolder = cFind.FindSettingsFolder(ContainsThisFilename, False)
    End Function
    ''' <summary>
    ''' Clears all the window position settings for this window.
    ''' </summary>
    ''' <param name="Prefix"></param>
    Public Sub ClearWindowSettings(Prefix As String)
        ' Errors are logged and not rethrown, so a failure partway leaves the earlier deletions
        ' done.
        Try
            'Clear the window pos and size
            LocalSettings.DeleteSettingByName(Prefix & "WindowMaxed")
            LocalSettings.DeleteSettingByName(Prefix & "WindowWidth")
            LocalSettings.DeleteSettingByName(Prefix & "WindowHeight")
            LocalSettings.DeleteSettingByName(Prefix & "WindowLeft")
            LocalSettings.DeleteSettingByName(Prefix & "WindowTop")
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the window position and size settings of a Form. Be sure to place a save call in its
    ''' form_unload event.
    ''' </summary>
    ''' <param name="Prefix">A string to prepend to the setting title to more uniquely identify the setting</param>
    ''' <param name="Form1"></param>
    Public Sub StoreWindowSettings(ByVal Prefix As String, ByVal Form1 As Windows.Forms.Form)
        Try
            ' A minimized window is not stored, so the previously saved values stay in place.
            If Form1.WindowState = FormWindowState.Minimized Then Exit Sub
            'Store the window pos and size
            If Form1.WindowState = FormWindowState.Maximized Then
                ' Only the flag is written when maximized, so the last normal size and position
                ' survive for the next restore.
                LocalSettings.sSet(Prefix & "WindowMaxed", True)
            Else
                LocalSettings.sSet(Prefix & "WindowMaxed", False)
                LocalSettings.sSet(Prefix & "WindowWidth", Form1.Width)
                LocalSettings.sSet(Prefix & "WindowHeight", Form1.Height)
                LocalSettings.sSet(Prefix & "WindowLeft", Form1.Left)
                LocalSettings.sSet(Prefix & "WindowTop", Form1.Top)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the window position and size settings of a Form, and constrains the sizes so the form is
    ''' visible on the screen. Use Prefix to discriminate between apps.
    ''' Call this in a form's load routine.
    ''' </summary>
    ''' <param name="Prefix"></param>
    ''' <param name="Form1"></param>
    ''' <param name="Centered">Tell the form to center itself on the same screen that it was saved</param>
    Public Sub ReadWindowSettings(ByVal Prefix As String, ByVal Form1 As Windows.Forms.Form, Optional ByVal Centered As Boolean = True)
        Try
            ' Each default is the form's current value, so a missing key leaves that property
            ' unchanged.
            Dim iLeft As Integer = LocalSettings.sGet(Prefix & "WindowLeft", Form1.Left)
            Dim iTop As Integer = LocalSettings.sGet(Prefix & "WindowTop", Form1.Top)
            ' The screen is picked from the saved left edge alone.
            Dim oScreen As Windows.Forms.Screen = cFormSubs.OnWhichScreen(iLeft)
            ' The size is applied before centering because the centering sums use Form1.Width and
            ' Form1.Height.
            Form1.Size = New Size(LocalSettings.sGet(Prefix & "WindowWidth", Form1.Width), LocalSettings.sGet(Prefix & "WindowHeight", Form1.Height))
            If Centered Then
                ' Example: bounds left 1920, working width 1920 and form width 800 give Left =
                ' 1920 + 560 = 2480. The division yields a Double that is converted on assignment.
                Form1.Left = oScreen.Bounds.Left + (oScreen.WorkingArea.Width - Form1.Width) / 2
                Form1.Top = oScreen.Bounds.Top + (oScreen.WorkingArea.Height - Form1.Height) / 2
            Else
                'Restore the window pos and size
                Form1.Top = iTop
                Form1.Left = iLeft
                'Make sure the top title bar is visible on screen
                Call cFormSubs.EnsureVisible(Form1)
            End If
            ' A saved maximized flag wins, and the size limits below are then skipped.
            If LocalSettings.sGet(Prefix & "WindowMaxed", False) Then
                'Retrieve the window maximised info
                Form1.WindowState = FormWindowState.Maximized
            Else
                'In case the window height is greater than the screen, limit it here
                Dim bHeightChanged As Boolean
                Dim bWidthChanged As Boolean
                ' Example: a working height of 1040 caps the form at 1000 and moves it to the top
                ' of the working area.
                If Form1.Height > oScreen.WorkingArea.Height - 40 Then
                    Form1.Height = oScreen.WorkingArea.Height - 40
                    Form1.Top = oScreen.WorkingArea.Top
                    bHeightChanged = True
                End If
                If Form1.Width > oScreen.WorkingArea.Width Then
                    Form1.Width = oScreen.WorkingArea.Width
                    Form1.Left = oScreen.WorkingArea.Left
                    bWidthChanged = True
                End If
                ' This runs only when neither size was clipped. Example: on a 1920 x 1040 working
                ' area, a form wider than 1824 and taller than 988 is maximized instead.
                If Not bWidthChanged And Not bHeightChanged Then
                    If Form1.Width > oScreen.WorkingArea.Width * 0.95 Then
                        If Form1.Height > oScreen.WorkingArea.Height * 0.95 Then
                            Form1.WindowState = FormWindowState.Maximized
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Stores width and display index of each column in a listview. Assigns names to the variables
    ''' based on the index of the column. Use Prefix to discriminate between apps.
    ''' Call this in the form unload event to save the settings.
    ''' </summary>
    ''' <param name="Prefix"></param>
    ''' <param name="List1"></param>
    Public Sub StoreColumnSettings(ByVal Prefix As String, ByVal List1 As Windows.Forms.ListView)
        Try
            Dim i As Integer
            Dim Col As Windows.Forms.ColumnHeader
            'Store column widths
            For i = 0 To List1.Columns.Count - 1
                ' Keys follow the column position, e.g. Prefix "Main" and column 2 give "Main2_W".
                ' Inserting or reordering columns in code shifts which stored value each column
                ' gets.
                LocalSettings.sSet(Prefix & i & "_W", List1.Columns(i).Width)
            Next i
            'Store column display indexes
            For i = 0 To List1.Columns.Count - 1
                Col = List1.Columns(i)
                LocalSettings.sSet(Prefix & i & "_DI", Col.DisplayIndex)
            Next i
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Reads stored width and display index of each column in a listview. Use Prefix to discriminate between
    ''' apps. Assigns names to the variables based on the index of the column.
    ''' Call this in the form load event to read in the settings.
    ''' </summary>
    ''' <param name="Prefix"></param>
    ''' <param name="List1"></param>
    Public Sub ReadColumnSettings(ByVal Prefix As String, ByVal List1 As Windows.Forms.ListView)
        Try
            Dim i As Integer
            Dim Col As Windows.Forms.ColumnHeader
            'Read column widths
            For i = 0 To List1.Columns.Count - 1
                ' A missing key keeps the column's current width.
                List1.Columns(i).Width = LocalSettings.sGet(Prefix & i & "_W", List1.Columns(i).Width)
            Next i
            'Read column display indexes
            For i = 0 To List1.Columns.Count - 1
                Col = List1.Columns(i)
                List1.Columns(i).DisplayIndex = LocalSettings.sGet(Prefix & i & "_DI", Col.DisplayIndex)
            Next i
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Stores width of each column in a ListControl. Assigns names to the variables
    ''' based on the index of the column. Use Prefix to discriminate between apps.
    ''' Call this in the form unload event to save the settings.
    ''' </summary>
    ''' <param name="Prefix"></param>
    ''' <param name="List1"></param>
    Public Sub StoreColumnSettings(ByVal Prefix As String, ByVal List1 As ListControl)
        Try
            Dim i As Integer
            'Store column widths
            For i = 0 To List1.ColCount - 1
                ' With auto widths on, stored widths are deleted rather than written, so the next
                ' read finds no "0_W" key and leaves auto widths on.
                If List1.AutoColumnWidths Then
                    LocalSettings.DeleteSettingByName(Prefix & i & "_W")
                Else
                    LocalSettings.sSet(Prefix & i & "_W", List1.ColWidth(i))
                End If
            Next i
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Reads stored width of each column in a ListControl. Use Prefix to discriminate between
    ''' apps. Assigns names to the variables based on the index of the column.
    ''' Call this in the form load event to read in the settings.
    ''' </summary>
    ''' <param name="Prefix"></param>
    ''' <param name="List1"></param>
    Public Sub ReadColumnSettings(ByVal Prefix As String, ByVal List1 As ListControl)
        Try
            Dim ColW As Integer
            'Read column widths
            If LocalSettings.isSettingPresent(Prefix & "0_W") Then
                List1.AutoColumnWidths = False
            End If
            For i As Integer = 0 To List1.ColCount - 1
                ' A missing key returns the current width, so that column is unchanged.
                ColW = LocalSettings.sGet(Prefix & i & "_W", List1.ColWidth(i))
                ' Both branches set the width. Only fixed mode also pins the header cell's
                ' FixedWidth.
                If List1.AutoColumnWidths Then
                    List1.ColWidth(i) = ColW
                Else
                    List1.ColWidth(i) = ColW
                    List1.Header.Cells(i + 1).FixedWidth = ColW
                End If
            Next i
            ' The grid is redrawn once, after every width is set.
            List1.DrawGrid()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
End Namespace
