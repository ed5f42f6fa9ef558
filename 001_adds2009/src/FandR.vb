' Gap to fill: find and replace of text.
Module FandR
    Friend Enum EntityTypes
        文字
        相当する文字
    End Enum
    Friend Function ReplaceText(Optional ByVal Types As EntityTypes = EntityTypes.文字) As Long
        Throw New NotImplementedException()
    End Function
End Module
