Imports System.Globalization

Namespace SJSettings
''' <summary>
''' Named settings kept in memory and stored in an .ini file as one Name=Value line each. Names
''' are compared without case; values are written in the invariant culture.
''' </summary>
Public Class clsSettings
    Private mvarSettings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Replaces the settings held with those of the file. A missing file leaves none.
    ''' </summary>
    Public Sub LoadSettings(ByVal Filename As String)
        mvarSettings.Clear()
        If Not IO.File.Exists(Filename) Then Exit Sub
        For Each sLine As String In IO.File.ReadAllLines(Filename)
            Dim iEquals As Integer = sLine.IndexOf("="c)
            If iEquals > 0 Then mvarSettings(sLine.Substring(0, iEquals).Trim) = sLine.Substring(iEquals + 1)
        Next
    End Sub

    Public Sub SaveSettings(ByVal Filename As String)
        Dim sbData As New Text.StringBuilder
        Dim sFolder As String = IO.Path.GetDirectoryName(Filename)

        sbData.AppendLine("[Settings]")
        For Each kv As KeyValuePair(Of String, String) In mvarSettings
            sbData.AppendLine(kv.Key & "=" & kv.Value)
        Next
        If sFolder <> "" Then IO.Directory.CreateDirectory(sFolder)
        IO.File.WriteAllText(Filename, sbData.ToString)
    End Sub

    ''' <summary>
    ''' The stored value as the type of DefaultValue, or DefaultValue when the setting is not
    ''' present. A stored value that is not of that type comes back as its text.
    ''' </summary>
    Public Function sGet(ByVal Name As String, ByVal DefaultValue As Object) As Object
        Dim sValue As String = Nothing

        If Not mvarSettings.TryGetValue(Name, sValue) Then Return DefaultValue
        If DefaultValue Is Nothing Then Return sValue
        Try
            Return Convert.ChangeType(sValue, DefaultValue.GetType, CultureInfo.InvariantCulture)
        Catch ex As Exception
            Return sValue
        End Try
    End Function

    Public Sub sSet(ByVal Name As String, ByVal Value As Object)
        ' Line breaks would split the value over lines of the file, so they are kept out.
        mvarSettings(Name) = Convert.ToString(Value, CultureInfo.InvariantCulture).Replace(vbCr, " ").Replace(vbLf, " ")
    End Sub

    Public Function isSettingPresent(ByVal Name As String) As Boolean
        isSettingPresent = mvarSettings.ContainsKey(Name)
    End Function

    Public Sub DeleteSettingByName(ByVal Name As String)
        mvarSettings.Remove(Name)
    End Sub
End Class
End Namespace
