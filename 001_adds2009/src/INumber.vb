' Gap to fill: the block reference count of the selection.
Module INumber
    Friend Sub AddsINumber()
        Throw New NotImplementedException()
    End Sub
End Module
