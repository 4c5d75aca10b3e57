Imports LibLorbetoControls

''' <summary>
''' The theme jobs: the themes live in the folder Themes beside the settings, and the theme used
''' last (the setting LastThemeUsed) is loaded first.
''' </summary>
Public Module ThemeJobs
    Public Sub Run(ByVal Job As String, ByVal Input() As String)
        THEMEFOLDER = IO.Path.Combine(DATAPATH, "Themes")
        ' Only the file name without its extension is passed on, so a stored "Default.SJTheme"
        ' becomes "Default" before the theme file path is built inside THEMEFOLDER.
        THEMEFILE = modThemeSubs.GenerateThemeFile(THEMEFOLDER, IO.Path.GetFileNameWithoutExtension(cSettings.sGet("LastThemeUsed", "Default.SJTheme")))
        Dim Theme As New ExampleTheme
        ' When no theme file exists, the theme keeps the colours set in its constructor and the
        ' root "Default".
        If cFile.FileExists(THEMEFILE) Then Theme.LoadTheme(THEMEFILE)

        Select Case Job
            Case "theme"
                ' The editor; each ApplyTheme is printed
                Using F As New frmTheme(Theme)
                    ' Prints each theme that the editor passes to ApplyTheme while the dialog is
                    ' open, before its result is known.
                    AddHandler F.ApplyTheme, Sub(T As ITheme) Console.WriteLine("ApplyTheme " & Describe(T))
                    Console.WriteLine("Result=" & F.ShowDialog().ToString & " " & Describe(F.ThemeSelected))
                End Using
            Case "themed-form"
                ' A form coloured by the theme through StandardFormSetup
                Using F As New Form With {.Text = "Themed form"}
                    F.Controls.Add(New Label With {.Text = "Text in the theme's colours", .AutoSize = True})
                    ' Under the prefix "ThemedForm" this also restores the window's last size and
                    ' place and stores them again on closing; SetTheme runs last, so the colours
                    ' printed next are the theme's.
                    StandardFormSetup(F, "ThemedForm", Theme)
                    Console.WriteLine("BackColor=" & Hex(F.BackColor.ToArgb) & " ForeColor=" & Hex(F.ForeColor.ToArgb))
                    F.ShowDialog()
                End Using
        End Select
    End Sub

    Private Function Describe(ByVal T As ITheme) As String
        ' With the constructor's colours this gives "Default ControlBG=FFF0F0F0 TextFG=FF000000".
        Describe = T.ThemeFileRoot & " ControlBG=" & Hex(T.Colour(ColourNamesBase.ColourNames.ControlBG).ToArgb) & " TextFG=" & Hex(T.Colour(ColourNamesBase.ColourNames.TextFG).ToArgb)
    End Function
End Module

''' <summary>
''' The smallest theme: a background and a text colour. Its file holds the XML of DataAsXML, one
''' tag per item holding the colour's ARGB value.
''' </summary>
Public Class ExampleTheme
    Implements ITheme

    ''' <summary>
    ''' Items are keyed by the names of ColourNamesBase.ColourNames members, because Colour looks
    ''' them up through Name.ToString.
    ''' </summary>
    Private mvarColours As New LibLorbeto.clsCollection(Of ThemeItem)
    Private mvarThemeFileRoot As String = "Default"

    Public Property ThemeName As String = "Default" Implements ITheme.ThemeName
    Public Property CustomColours As Integer() = {} Implements ITheme.CustomColours

    Public Sub New()
        ' The key matches the item's name, and DataAsXML and CreateFromXML use that name as the
        ' tag, so a key and its tag stay the same.
        mvarColours.Add(New ThemeItem(1, "ControlBG", "Window", Color.FromArgb(&HFFF0F0F0), False), "ControlBG")
        mvarColours.Add(New ThemeItem(2, "TextFG", "Text", Color.FromArgb(&HFF000000), True), "TextFG")
    End Sub

    Public ReadOnly Property colColours As LibLorbeto.clsCollection(Of ThemeItem) Implements ITheme.colColours
        Get
            Return mvarColours
        End Get
    End Property

    Public ReadOnly Property ThemeFileRoot As String Implements ITheme.ThemeFileRoot
        Get
            Return mvarThemeFileRoot
        End Get
    End Property

    Public Function Colour(ByVal Name As ColourNamesBase.ColourNames) As Color Implements ITheme.Colour
        ' Only ControlBG and TextFG are stored, so only those two names reach an item here.
        Return mvarColours.ByKey(Name.ToString).Color
    End Function

    Public Function DefaultColour(ByVal Name As String) As Color Implements ITheme.DefaultColour
        Return mvarColours.ByKey(Name).DefaultColor
    End Function

    Public Sub SetTheme(ByVal F As Form) Implements ITheme.SetTheme
        F.BackColor = Colour(ColourNamesBase.ColourNames.ControlBG)
        F.ForeColor = Colour(ColourNamesBase.ColourNames.TextFG)
    End Sub

    Public Sub Reset(ByVal F As Form) Implements ITheme.Reset
        ' ResetBackColor and ResetForeColor give the form back its ambient colours and undo
        ' SetTheme.
        F.ResetBackColor()
        F.ResetForeColor()
    End Sub

    ''' <summary>
    ''' Only the colours in memory change; the theme file and ThemeFileRoot stay as they were until
    ''' SaveTheme runs.
    ''' </summary>
    Public Sub SetToDefault() Implements ITheme.SetToDefault
        For Each Item As ThemeItem In mvarColours
            Item.Color = Item.DefaultColor
        Next
    End Sub

    Public Function DataAsXML() As String Implements ITheme.DataAsXML
        DataAsXML = ""
        For Each Item As ThemeItem In mvarColours
            ' One element per item, in the order of the collection; ToArgb is signed, so FFF0F0F0
            ' is stored as -986896.
            DataAsXML &= cXML.EncloseInt(Item.Color.ToArgb, Item.Name)
        Next
    End Function

    ''' <summary>
    ''' Items missing from XML keep their colour; False when a value is no number.
    ''' </summary>
    Public Function CreateFromXML(ByVal XML As String) As Boolean Implements ITheme.CreateFromXML
        Try
            For Each Item As ThemeItem In mvarColours
                ' For ControlBG the tags searched are "<ControlBG>" and "</ControlBG>"; an empty
                ' result leaves that colour unchanged.
                Dim Value As String = cXML.ExtractString(XML, "<" & Item.Name & ">", "</" & Item.Name & ">")
                If Value <> "" Then Item.Color = Color.FromArgb(CInt(Value))
            Next
            Return True
        Catch ex As Exception
            ' A value that CInt cannot convert ends the loop, so items processed before it keep
            ' their new colours while the rest keep their old ones.
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Sub SaveTheme(ByVal Filename As String) Implements ITheme.SaveTheme
        cFile.MkMissingDir(cFile.PathOnly(Filename))
        cFile.WriteTextFile(Filename, DataAsXML, True)
        ' The root is set only after the write, so ThemeFileRoot names the saved file, e.g.
        ' "Dark.SJTheme" gives "Dark".
        mvarThemeFileRoot = IO.Path.GetFileNameWithoutExtension(Filename)
    End Sub

    Public Sub LoadTheme(ByVal Filename As String) Implements ITheme.LoadTheme
        Dim XML As String = ""
        cFile.ReadTextAuto(Filename, XML, True)
        ' The result is ignored, so the root below changes even when the XML could not be read.
        CreateFromXML(XML)
        mvarThemeFileRoot = IO.Path.GetFileNameWithoutExtension(Filename)
    End Sub
End Class
