Namespace LibLorbetoWin.Globals
''' <summary>
''' The objects and paths that every form and program of the suite shares. cLog is the same log
''' as LibLorbeto's.
''' </summary>
Public Module modGlobals
    Public cLog As LibLorbeto.clsLog = LibLorbeto.Globals.modLog.cLog
    Public cFile As New clsFile
    Public cSettings As New clsSettings
    Public cSettingsW As New clsSettingsWin(cSettings)
    Public cXML As New LibLorbeto.XMLClasses.clsXml
    Public cHtml As New LibLorbeto.XMLClasses.clsXml
    Public cWWW As New clsWWW
    Public cUIFont As New clsUIFont
    Public cSpecialFolders As New clsSpecialFolders
    Public cFormSubs As New clsFormSubs
    Public cFileSel As New clsFileSel
    Public cReg As New clsReg
    Public cDecrypt As New clsDecrypt

    Public DATAPATH As String = ""
    Public SETTINGS_FILE As String = ""
    Public THEMEFOLDER As String = ""
    Public THEMEFILE As String = ""

    ''' <summary>
    ''' Gives a form the interface font and, with a Prefix, the size and place it had when it last
    ''' closed under that Prefix; with a Theme, the form takes the theme's colours.
    ''' </summary>
    Public Sub StandardFormSetup(ByVal F As Form, Optional ByVal Prefix As String = "", Optional ByVal Theme As LibLorbetoControls.ITheme = Nothing)
        Dim cFont As New clsFormFont
        cFont.SetFormFont(F, cUIFont.UIFont)
        If Prefix <> "" Then
            cSettingsW.ReadWindowSettings(Prefix, F)
            AddHandler F.FormClosing, Sub() cSettingsW.StoreWindowSettings(Prefix, F)
        End If
        If Theme IsNot Nothing Then Theme.SetTheme(F)
    End Sub
End Module
End Namespace
