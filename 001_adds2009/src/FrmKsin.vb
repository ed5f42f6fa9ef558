Option Compare Text
Imports Autodesk.AutoCAD.Geometry
Imports adds

''' <summary>
''' 項目記号（連続）。始点と方向を指示し、番号付きの記号（端子記号と同じ形）を個数分、間隔をあけて並べる
''' </summary>
Public Class FrmKsin

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim startNo As Integer
        Dim size As Double
        Dim count As Integer
        Dim pitch As Double
        ' Start number and size are checked by FrmTsin.ReadSymbol, which shows its own message,
        ' before count and pitch are checked here.
        If Not FrmTsin.ReadSymbol(TextBoxStart.Text, TextBoxSize.Text, startNo, size) Then Exit Sub
        If Not Integer.TryParse(TextBoxCount.Text, count) OrElse count <= 0 Then
            Message.CriticalMessage("個数は 1 以上の整数で入力してください")
            Exit Sub
        End If
        If Not Double.TryParse(TextBoxPitch.Text, pitch) OrElse pitch <= 0 Then
            Message.CriticalMessage("間隔は 0 より大きい数字で入力してください")
            Exit Sub
        End If
        ' The one scale factor multiplies both the pitch and the symbol size.
        Dim scale As Double = Module1.Dimscale_Set()
        Me.Hide()
        Dim basePt, dirPt As Point3d
        If Tools.GetPoint("最初の記号の位置を指定", basePt) AndAlso Tools.GetPoint2("並べる方向を指定", basePt, dirPt) Then
            Dim dir As Vector3d = dirPt - basePt
            ' Dividing by its length makes dir a unit vector, so symbols sit pitch times scale
            ' apart however far away the direction point was picked.
            dir = (1 / dir.Length) * dir
            For i As Integer = 0 To count - 1
                ' E.g. start 7, count 3, pitch 5, scale 2, direction +X from (0,0): labels 7, 8
                ' and 9 at (0,0), (10,0) and (20,0), with no prefix added.
                FrmTsin.DrawSymbol(basePt + (i * pitch * scale) * dir, CStr(startNo + i), size * scale)
            Next
        End If
        Me.Close()
    End Sub

End Class
