''' <summary>
''' Holds the prefix joined to work IDs to form collection keys.
''' </summary>
Public Module modGlobals

    Public ID_PREFIX As String = "ID_"

End Module
