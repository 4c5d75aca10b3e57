' Module that exposes read-only facts about the running program and machine: computer name,
' startup folder, product title, executable name with and without its extension, version, the
' per-user application data folders, and whether the Mono runtime is hosting it. Each member asks
' the framework afresh on every call. The only state it holds is one Computer object, created with
' the module.
Namespace LibLorbetoWin.App
Public Module App
	Private MyComputer As New Microsoft.VisualBasic.Devices.Computer

	Public ReadOnly Property ComputerName As String
		Get
			ComputerName = MyComputer.Name
		End Get
	End Property

	Public Function IsMono() As Boolean
		' Type.GetType returns Nothing when the named type cannot be found. Mono.Runtime is only
		' present under Mono, so a Nothing result means another runtime.
		If Type.GetType("Mono.Runtime") Is Nothing Then
			IsMono = False
		Else
			IsMono = True
		End If
	End Function

	Public ReadOnly Property Path As String
		Get
			Path = System.Windows.Forms.Application.StartupPath
		End Get
	End Property

	Public Function Version() As String
		Version = My.Application.Info.Version.ToString()
	End Function

	Public ReadOnly Property Title As String
		Get
			Title = System.Windows.Forms.Application.ProductName
		End Get
	End Property

	Public ReadOnly Property ExeName As String
		Get
			ExeName = System.IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath)
		End Get
	End Property
	Public ReadOnly Property ExeRoot As String
		Get
			' Only the file-name part of the executable path is passed to FileWithoutExt. frmAbout
			' shows this value as the program name.
			ExeRoot = Globals.modGlobals.cFile.FileWithoutExt(System.IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath))
		End Get
	End Property
	Public ReadOnly Property AppdataLocal() As String
		Get
			AppdataLocal = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
		End Get
	End Property
	Public ReadOnly Property AppdataRoaming As String
		Get
			AppdataRoaming = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
		End Get
	End Property
End Module
End Namespace
