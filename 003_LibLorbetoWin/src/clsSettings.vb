' Extends the library's settings class with file location helpers and with persistence of form
' size and ListView column layout through its sGet and sSet calls. Each Store method has a
' matching Read method. The pair must be given the same prefix, because keys are built as prefix
' plus a fixed suffix, such as "MainWindowWidth" or "Main3_W". Every Read supplies the control's
' current value as the default, so missing keys leave the control as it is.
Imports System.IO
Imports System.Windows.Forms
Imports LibLorbeto
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class clsSettings
    Inherits LibLorbeto.SJSettings.clsSettings

    Private cFile As New clsFile

    ''' <summary>
    ''' Joins the folder that clsFindSettingsFolder returns for "settings.ini" with that same file
    ''' name.
    ''' </summary>
    Public ReadOnly Property AutoSettingsFile() As String
        Get
            Dim cFolder As New clsFindSettingsFolder
            AutoSettingsFile = Path.Combine(cFolder.FindSettingsFolder("settings.ini", False), "settings.ini")
        End Get
    End Property

    Public ReadOnly Property AutoSettingsFile(ByVal SuggestedFilename As String) As String
        Get
            Dim cFolder As New clsFindSettingsFolder
            AutoSettingsFile = Path.Combine(cFolder.FindSettingsFolder(SuggestedFilename, False), SuggestedFilename)
        End Get
    End Property

    ReadOnly Property AutoSettingsFolder(ByVal ContainsThisFilename As String) As String
        Get
            Dim cFolder As New clsFindSettingsFolder
            AutoSettingsFolder = cFolder.FindSettingsFolder(ContainsThisFilename, False)
        End Get
    End Property

#Region "Screen scaling, and general size settings"

    ''' <summary>
    ''' A minimized window stores nothing. A maximized one stores only the flag, keeping the last
    ''' normal width and height for restoring later.
    ''' </summary>
    Sub StoreWindowSettings(ByVal Prefix As String, ByVal Form1 As System.Windows.Forms.Form)
        Try
            If Form1.WindowState <> FormWindowState.Minimized Then
                If Form1.WindowState = FormWindowState.Maximized Then
                    sSet(Prefix & "WindowMaxed", True)
                Else
                    sSet(Prefix & "WindowMaxed", False)
                    sSet(Prefix & "WindowWidth", Form1.Width)
                    sSet(Prefix & "WindowHeight", Form1.Height)
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Size is restored before centering, so centering uses the restored size: an 800x600 form on a
    ''' 1920x1040 working area gets Left 560 and Top 220. The form is also maximized when both sides
    ''' exceed 95% of the working area, for example 1900x1000 on that screen.
    ''' </summary>
    Sub ReadWindowSettings(ByVal Prefix As String, ByRef Form1 As System.Windows.Forms.Form, _
                           Optional ByVal Centered As Boolean = True)
        Try
            Form1.Width = sGet(Prefix & "WindowWidth", Form1.Width)
            Form1.Height = sGet(Prefix & "WindowHeight", Form1.Height)
            If Centered = True Then
                Form1.Left = CInt((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Form1.Width) / 2)
                Form1.Top = CInt((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - Form1.Height) / 2)
            End If
            If sGet(Prefix & "WindowMaxed", False) Then
                Form1.WindowState = FormWindowState.Maximized
            Else
                If Form1.Width > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * 0.95 Then
                    If Form1.Height > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height * 0.95 Then
                        Form1.WindowState = FormWindowState.Maximized
                    End If
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Keys use each column's position in the Columns collection, so adding or removing columns
    ''' shifts which saved values apply to which column.
    ''' </summary>
    Sub StoreColumnSettings(ByVal Prefix As String, ByRef List1 As System.Windows.Forms.ListView)
        Dim iColumn As Integer
        Try
            For iColumn = 0 To List1.Columns.Count - 1
                sSet(Prefix & iColumn & "_W", List1.Columns(iColumn).Width)
            Next iColumn
            For iColumn = 0 To List1.Columns.Count - 1
                Dim cThisColumn As System.Windows.Forms.ColumnHeader = List1.Columns(iColumn)
                sSet(Prefix & iColumn & "_DI", cThisColumn.DisplayIndex)
            Next iColumn
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Widths are all restored before any display order is applied; both default to the column's
    ''' current value when no key exists.
    ''' </summary>
    Sub ReadColumnSettings(ByVal Prefix As String, ByRef List1 As System.Windows.Forms.ListView)
        Dim iColumn As Integer
        Try
            For iColumn = 0 To List1.Columns.Count - 1
                List1.Columns(iColumn).Width = sGet(Prefix & iColumn & "_W", List1.Columns(iColumn).Width)
            Next iColumn
            For iColumn = 0 To List1.Columns.Count - 1
                Dim cThisColumn As System.Windows.Forms.ColumnHeader = List1.Columns(iColumn)
                List1.Columns(iColumn).DisplayIndex = sGet(Prefix & iColumn & "_DI", cThisColumn.DisplayIndex)
            Next iColumn
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

#End Region

End Class
End Namespace
