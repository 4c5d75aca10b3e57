' Defines a two-value listening state, stopped or listening, and the setting-name strings for
' speech voice and speed.
Namespace LibLorbetoWin.SJSpeech
Public Module modGlobals

    Public Enum ListenState
        Stopped = 0
        Listening = 1
    End Enum

    Public Const SpeechVoiceSettingName As String = "SpeechVoice"
    Public Const SpeechSpeedSettingName As String = "SpeechSpeed"
End Module
End Namespace
