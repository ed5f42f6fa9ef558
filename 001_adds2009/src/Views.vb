' Gap to fill: the drawing's named views.
Module Views
    Friend Function getViewNames(ByRef ViewNames As ArrayList) As Boolean
        Throw New NotImplementedException()
    End Function
    Friend Function SetView(ByVal ViewName As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Friend Function CreateView(ByVal ViewName As String) As Boolean
        Throw New NotImplementedException()
    End Function
End Module
