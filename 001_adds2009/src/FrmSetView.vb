' Lets the user pick a saved named view from a list and apply it to the drawing. Loading fills the
' list from Views.getViewNames and closes the form when that call reports no views. OK checks
' TILEMODE and the paper-space state before calling Views.SetView. The form closes only after a
' successful switch, so a failure leaves it open for another choice.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports adds

Public Class FrmSetView
    Private Sub FrmSetView_Load(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim allViews As ArrayList
            Dim viewName As String

            allViews = Nothing
            ' allViews starts as Nothing and is read only when getViewNames returns True.
            If Views.getViewNames(allViews) = True Then
                For Each viewName In allViews
                    ListBoxView.Items.Add(viewName)
                Next
            Else
                MsgBox("ビューが登録されていません", MsgBoxStyle.OkOnly _
                    Or MsgBoxStyle.Critical, Text)
                Me.Close()
            End If

        Catch ex As System.Exception
            Message.ErrMessage(ex, "ビュー名の取得に失敗しました")
        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If IsNothing(ListBoxView.SelectedItem) Then
            Message.ErrMessage("ビュー名が指定されていません")
            Exit Sub
        End If

        Dim viewName As String
        viewName = ListBoxView.SelectedItem.ToString
        Dim iMode As Integer = SysVar.SysVarInteger("TILEMODE")
        ' A nonzero TILEMODE means the Model tab is current, so the view is applied directly; zero
        ' means a layout is current.
        If iMode <> 0 Then
            If Views.SetView(viewName) = False Then
                Message.ErrMessage("ビューの切り替えに失敗しました")
                Exit Sub
            End If
        Else
            ' ペーパー空間であるかどうか
            If Tools.IsPaperSpace() = True Then
                Dim objectID As ObjectId
                objectID = Tools.SelectOnScreenSingle(Nothing, _
                    "ビューを設定するビューポートを選択")
                ' If the picked viewport cannot be made active, the handler exits with no message
                ' and the form stays open.
                If Tools.SetActivePViewport(objectID) = True Then
                    If Views.SetView(viewName) = False Then
                        Message.ErrMessage("ビューの切り替えに失敗しました")
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                ' On a layout but outside paper space, the view is applied without picking a
                ' viewport.
                If Views.SetView(viewName) = False Then
                    Message.ErrMessage("ビューの切り替えに失敗しました")
                    Exit Sub
                End If
            End If
        End If

        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

End Class
