Imports System.Xml

' Gap to fill: a new XML document that is disposed after use.
Public Class XMLadds2
    Implements IDisposable
    Public ReadOnly Property XmlDoc As XmlDocument
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public Sub Dispose() Implements IDisposable.Dispose
        Throw New NotImplementedException()
    End Sub
End Class
