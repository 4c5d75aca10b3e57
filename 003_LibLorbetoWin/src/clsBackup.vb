Imports System.IO.Compression

Namespace LibLorbetoWin
Public Class clsBackup
    ''' <summary>
    ''' Writes the files that exist into a new zip ZipFilename (any old one is replaced), each
    ''' under its path relative to BaseFolder. False when the zip could not be written.
    ''' </summary>
    Public Function BackupToZip(ByVal Files As LibLorbeto.clsCollection(Of String), ByVal ZipFilename As String, ByVal BaseFolder As String) As Boolean
        Try
            cFile.MkMissingDir(IO.Path.GetDirectoryName(ZipFilename))
            If IO.File.Exists(ZipFilename) Then IO.File.Delete(ZipFilename)
            Using Zip As ZipArchive = ZipFile.Open(ZipFilename, ZipArchiveMode.Create)
                For Each sFile As String In Files
                    If IO.File.Exists(sFile) Then
                        Zip.CreateEntryFromFile(sFile, If(sFile.StartsWith(BaseFolder), sFile.Substring(BaseFolder.Length).TrimStart("/"c, "\"c), IO.Path.GetFileName(sFile)))
                    End If
                Next
            End Using
            BackupToZip = True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            BackupToZip = False
        End Try
    End Function
End Class
End Namespace
