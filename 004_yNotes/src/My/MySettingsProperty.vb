Namespace My
    ''' <summary>
    ''' My.Settings: the program's one MySettings object.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.yNotes.My.MySettings
            Get
                Return Global.yNotes.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
