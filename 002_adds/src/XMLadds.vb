Imports System.Xml

' Gap to fill: the shared XML catalog document.
Public Class XMLadds
    Public Shared Function GetInstance() As XMLadds
        Throw New NotImplementedException()
    End Function
    Public ReadOnly Property XmlDoc As XmlDocument
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public ReadOnly Property RootXmlNode As XmlNode
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public Function LoadXMLfile(ByVal FileName As String) As Boolean
        Throw New NotImplementedException()
    End Function
End Class
