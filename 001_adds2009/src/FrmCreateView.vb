Imports adds

''' <summary>
''' Dialog that saves the current view under the name typed in TextBoxView.
''' </summary>
Public Class FrmCreateView

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Surrounding spaces are trimmed, so a name of spaces only counts as empty.
        Dim viewName As String = TextBoxView.Text.Trim()
        ' On this and the duplicate-name error the dialog stays open, so the name can be corrected
        ' and OK pressed again.
        If viewName = "" Then
            Message.CriticalMessage("ビュー名を入力してください")
            Exit Sub
        End If
        ' 同じ名前のビューがあれば保存しない
        If Views.CreateView(viewName) = False Then
            Message.CriticalMessage("ビュー " & viewName & " は既に登録されています")
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

End Class
