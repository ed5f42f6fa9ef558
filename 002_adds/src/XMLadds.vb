Option Compare Text
Imports System.Xml

''' <summary>
''' データファイル（XML）を読み込む共有のドキュメント（Singleton）。
''' 読み込みは同じ XmlDoc に行うので、先に XmlDoc を受け取った側も新しい内容を見る。
''' </summary>
Public Class XMLadds

    ''' <summary>
    ''' Created once, on first use of the class; GetInstance hands out this field, and the private
    ''' constructor stops other code from making its own.
    ''' </summary>
    Private Shared _XMLadds As New XMLadds
    Private ReadOnly _XmlDoc As New XmlDocument

    Private Sub New()
    End Sub

    Public Shared Function GetInstance() As XMLadds
        Return _XMLadds
    End Function

    Public ReadOnly Property XmlDoc() As XmlDocument
        Get
            Return _XmlDoc
        End Get
    End Property

    ''' <summary>
    ''' ドキュメントのルート要素
    ''' </summary>
    Public ReadOnly Property RootXmlNode() As XmlNode
        Get
            Return _XmlDoc.DocumentElement
        End Get
    End Property

    ''' <summary>
    ''' XML ファイルを読み込む（失敗したらメッセージを出して False）
    ''' </summary>
    Public Function LoadXMLfile(ByVal FileName As String) As Boolean
        ' Load replaces the content of the one shared document, so nodes taken from RootXmlNode
        ' earlier stay with the old content; any exception, from a missing file to bad XML, is
        ' reported and becomes False.
        Try
            _XmlDoc.Load(FileName)
            Return True
        Catch ex As Exception
            Message.ErrMessage(ex, "データファイル " & FileName & " を読み込めません")
            Return False
        End Try
    End Function

End Class
