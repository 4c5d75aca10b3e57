Imports System.Reflection

''' <summary>
''' The program's log: actions are kept in memory, each with its time, until WriteActionsToLog
''' appends them to the log file.
''' </summary>
Public Class clsLog
    Private mvarActions As New List(Of String)
    Private mvarLogFilename As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetFileNameWithoutExtension(AppDomain.CurrentDomain.FriendlyName) & ".log")

    Public ReadOnly Property CurrentLogFilename() As String
        Get
            CurrentLogFilename = mvarLogFilename
        End Get
    End Property

    Public Sub OverrideLogFilename(ByVal Filename As String)
        mvarLogFilename = Filename
    End Sub

    Public Sub AddAction(ByVal Message As String)
        SyncLock mvarActions
            mvarActions.Add(Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & Message)
        End SyncLock
    End Sub

    Public Sub AddAction(ByVal Message As String, ByVal Method As MethodBase)
        AddAction(MethodName(Method) & ": " & Message)
    End Sub

    Public Sub AddAction(ByVal ex As Exception, ByVal Method As MethodBase)
        AddAction("ERROR in " & MethodName(Method) & ": " & ex.GetType.Name & ": " & ex.Message)
    End Sub

    Public Sub Add(ByVal Message As String)
        AddAction(Message)
    End Sub

    ''' <summary>
    ''' An event worth finding again in the log; WriteNow writes the log out at once.
    ''' </summary>
    Public Sub LogEvent(ByVal Message As String, Optional ByVal WriteNow As Boolean = False)
        AddAction("EVENT: " & Message)
        If WriteNow Then WriteActionsToLog()
    End Sub

    ''' <summary>
    ''' Appends the kept actions to the log file and empties the list. A file that cannot be
    ''' written keeps the actions for the next try.
    ''' </summary>
    Public Sub WriteActionsToLog()
        SyncLock mvarActions
            Try
                Dim sFolder As String = IO.Path.GetDirectoryName(mvarLogFilename)
                If sFolder <> "" Then IO.Directory.CreateDirectory(sFolder)
                IO.File.AppendAllLines(mvarLogFilename, mvarActions)
                mvarActions.Clear()
            Catch ex As Exception
                mvarActions.Add("Log not written to " & mvarLogFilename & ": " & ex.Message)
            End Try
        End SyncLock
    End Sub

    Private Function MethodName(ByVal Method As MethodBase) As String
        If Method Is Nothing Then
            MethodName = "?"
        ElseIf Method.DeclaringType Is Nothing Then
            MethodName = Method.Name
        Else
            MethodName = Method.DeclaringType.Name & "." & Method.Name
        End If
    End Function
End Class
