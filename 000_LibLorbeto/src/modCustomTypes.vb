Public Module modCustomTypes
    ''' <summary>
    ''' What an edit did to a text, so that it can be undone.
    ''' </summary>
    Public Enum EditType
        Insert = 0
        Delete = 1
    End Enum
End Module
