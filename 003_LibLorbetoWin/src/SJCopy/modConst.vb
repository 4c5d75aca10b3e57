Namespace LibLorbetoWin.SJCopy
Public Module modConst

    ''' <summary>
    ''' The default cache size, in MB, of the image cache
    ''' </summary>
    ''' <remarks></remarks>
    Public Const DEFAULT_CACHE_SIZE_MB As Double = 256

    ''' <summary>
    ''' Half a megabyte. Double allows fractional sizes, as with the cache size.
    ''' </summary>
    Public Const DEFAULT_MAX_FILE_SIZE_MB As Double = 0.5
End Module
End Namespace
