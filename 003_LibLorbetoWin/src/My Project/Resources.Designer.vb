Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The library's own resources (Resources.resx): the report style block and the default splash
    ''' picture.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LibLorbetoWin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DefaultSplash() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DefaultSplash"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The style block of an HTML report; &lt;FOREGROUNDCOLOUR&gt; stands for the header colour.
        ''' </summary>
        Friend ReadOnly Property ReportCSSHeader() As String
            Get
                Return ResourceManager.GetString("ReportCSSHeader")
            End Get
        End Property
    End Module
End Namespace
