Namespace LibLorbetoWin
''' <summary>
''' The interface font: the system's message font at the size kept in the UIFontSize setting.
''' </summary>
Public Class clsUIFont
    Public Property UIFont As Font
        Get
            UIFont = New Font(DefaultUIFont.FontFamily, CSng(cSettings.sGet("UIFontSize", DefaultUIFont.Size)))
        End Get
        Set(ByVal value As Font)
            cSettings.sSet("UIFontSize", value.Size)
        End Set
    End Property

    Public ReadOnly Property DefaultUIFont As Font
        Get
            DefaultUIFont = If(SystemFonts.MessageBoxFont, Control.DefaultFont)
        End Get
    End Property
End Class
End Namespace
