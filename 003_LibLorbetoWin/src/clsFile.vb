Imports System.IO
Imports System.Text

Namespace LibLorbetoWin
''' <summary>
''' File and folder helpers. Text is written either as UTF-8 with a byte order mark (Unicode) or
''' in the machine's default code page.
''' </summary>
Public Class clsFile

    Public Function FileExists(ByVal Filename As String) As Boolean
        FileExists = File.Exists(Filename)
    End Function

    Public Sub MkMissingDir(ByVal Folder As String)
        If Not Directory.Exists(Folder) Then Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>
    ''' Opens a file, folder or web address with the program the desktop has for it. Under Mono
    ''' that is xdg-open.
    ''' </summary>
    Public Sub RunFile(ByVal Filename As String)
        Try
            If App.App.IsMono Then
                Process.Start("xdg-open", """" & Filename & """")
            Else
                Process.Start(New ProcessStartInfo(Filename) With {.UseShellExecute = True})
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The name with its folder but without its extension: "C:\a\b.txt" gives "C:\a\b".
    ''' </summary>
    Public Function FileWithoutExt(ByVal Filename As String) As String
        FileWithoutExt = Path.Combine(PathOnly(Filename), Path.GetFileNameWithoutExtension(Filename))
    End Function

    ''' <summary>
    ''' The folder part without a closing separator; "" for a bare file name.
    ''' </summary>
    Public Function PathOnly(ByVal Filename As String) As String
        PathOnly = If(Path.GetDirectoryName(Filename), "")
    End Function

    Public Function FileOnly(ByVal Filename As String) As String
        FileOnly = Path.GetFileName(Filename)
    End Function

    ''' <summary>
    ''' Size in bytes; 0 for a missing file.
    ''' </summary>
    Public Function Filesize(ByVal Filename As String) As Long
        Filesize = If(File.Exists(Filename), New FileInfo(Filename).Length, 0)
    End Function

    Public Sub WriteTextFile(ByVal Filename As String, ByVal Text As String, ByVal Unicode As Boolean)
        File.WriteAllText(Filename, Text, If(Unicode, New UTF8Encoding(True), Encoding.Default))
    End Sub

    ''' <summary>
    ''' Plain ASCII: any other character is written as "?".
    ''' </summary>
    Public Sub WriteAsciiForced(ByVal Filename As String, ByVal Text As String)
        File.WriteAllText(Filename, Text, Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' Reads a text file in the encoding its byte order mark names, else UTF-8 when
    ''' DefaultUnicode is set and the default code page when not. A missing or unreadable file
    ''' gives "" and False.
    ''' </summary>
    Public Function ReadTextAuto(ByVal Filename As String, ByRef Text As String, ByVal DefaultUnicode As Boolean) As Boolean
        Text = ""
        Try
            Using sr As New StreamReader(Filename, If(DefaultUnicode, Encoding.UTF8, Encoding.Default), True)
                Text = sr.ReadToEnd
            End Using
            ReadTextAuto = True
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            ReadTextAuto = False
        End Try
    End Function
End Class
End Namespace
