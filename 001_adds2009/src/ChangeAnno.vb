' Gap to fill: the annotative change of picked objects.
Module ChangeAnno
    Friend Sub AddsChangeAnno()
        Throw New NotImplementedException()
    End Sub
End Module
