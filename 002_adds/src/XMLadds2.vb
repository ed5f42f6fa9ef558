Option Compare Text
Imports System.Xml

''' <summary>
''' 一時的に使う新しい XML ドキュメント
''' </summary>
Public Class XMLadds2
    Implements IDisposable

    Private _XmlDoc As New XmlDocument

    Public ReadOnly Property XmlDoc() As XmlDocument
        Get
            Return _XmlDoc
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only drops the reference, so XmlDoc returns Nothing after Dispose; callers still holding
        ' the document keep its content.
        _XmlDoc = Nothing
    End Sub

End Class
