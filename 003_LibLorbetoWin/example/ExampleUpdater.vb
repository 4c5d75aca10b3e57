''' <summary>
''' The update check as LCDTester and yNotes run it: WinExample update [beta] [quiet]. The site is
''' the LorbetoSite setting; its files for this program are updates/WinExample/version.txt,
''' details.txt and WinExampleUpd.exe, the beta ones in updates/WinExample/beta/ with
''' WinExampleBetaUpd.exe. The installer is saved into DATAPATH. The events that come are printed.
''' </summary>
Public Module ExampleUpdater
    Const ProgName As String = "WinExample"
    Private WithEvents Updater As frmUpdater

    Public Sub Run(ByVal Input() As String)
        Dim Beta As Boolean = Input.Contains("beta")
        Dim Info As Reflection.AssemblyName = Reflection.Assembly.GetExecutingAssembly.GetName
        Updater = New frmUpdater(SETTINGS_FILE, True)
        Console.WriteLine("NoAutoCheck=" & Updater.NoAutoCheck & " DoCheckNow=" & Updater.DoCheckNow)
        Updater.CheckForUpdate(Input.Contains("quiet"), cWWW.GenVersionLink(ProgName, Beta), cWWW.GenDetailsLink(ProgName, Beta),
                               If(Beta, "WinExampleBetaUpd.exe", "WinExampleUpd.exe"), DATAPATH, Info.Version.ToString, Info.Name)
    End Sub

    Private Sub Updater_NewVersionAvailable(VersionString As String) Handles Updater.NewVersionAvailable
        Console.WriteLine("NewVersionAvailable: " & VersionString)
    End Sub

    Private Sub Updater_Status(Message As String) Handles Updater.Status
        Console.WriteLine("Status: " & Message)
    End Sub

    Private Sub Updater_InstallFile(SaveToFolder As String, UpdateFilename As String) Handles Updater.InstallFile
        Console.WriteLine("InstallFile: " & IO.Path.Combine(SaveToFolder, UpdateFilename))
    End Sub

    Private Sub Updater_Finished() Handles Updater.Finished
        Console.WriteLine("Finished")
    End Sub
End Module
