' Gap to fill: isolating, hiding and showing objects.
Module IsolateView
    Friend Function AddsIsolateObjects() As Boolean
        Throw New NotImplementedException()
    End Function
    Friend Function AddsHideObjects() As Boolean
        Throw New NotImplementedException()
    End Function
    Friend Function AddsUnIsolateObjects() As Boolean
        Throw New NotImplementedException()
    End Function
End Module
