' Gap to fill: the block reference count of the drawing.
Module DbCount
    Friend Sub AddsDbcount()
        Throw New NotImplementedException()
    End Sub
End Module
