Option Compare Text

''' <summary>
''' プロテクトキーの確認。キーがなければコマンドラインにエラーを書き、False を返す。
''' </summary>
Public Class AddsCheck
    Implements IDisposable

    Public Function ProtectCheck() As Boolean
        If Protection.ProtectionKey.IsPresent() Then Return True
        adds.Message.ErrMessage("プロテクトキーが見つかりません")
        Return False
    End Function

    ''' <summary>
    ''' Nothing is held, so Dispose does no work; it only lets the checker be used in a Using block.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
