Option Compare Text
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds

''' <summary>
''' スタンプ作成。円を 2 本の水平な弦で 3 段に分け、上段（図面・建築・任意の文字）、日付、名前を書いてグループにする
''' </summary>
Public Class FrmStamp

    Private Sub FrmStamp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The date box starts at today's date, in year.month.day form with dots.
        TextBoxDate.Text = Date.Today.ToString("yyyy.MM.dd")
    End Sub

    ''' <summary>
    ''' 上段の文字は「任意」のときだけ入力できる
    ''' </summary>
    Private Sub Type_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypeDrawing.CheckedChanged, TypeKentiku.CheckedChanged, TypeUser.CheckedChanged
        ' Preset types overwrite the top text; choosing 任意 keeps whatever text was there, so
        ' editing starts from the last preset.
        If TypeDrawing.Checked Then TextBoxTop.Text = "図面"
        If TypeKentiku.Checked Then TextBoxTop.Text = "建築"
        TextBoxTop.Enabled = TypeUser.Checked
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim size As Double
        If TextBoxTop.Text.Trim() = "" Then
            Message.CriticalMessage("上段の文字を入力してください")
            Exit Sub
        End If
        If Not Double.TryParse(TextBoxSize.Text, size) OrElse size <= 0 Then
            Message.CriticalMessage("大きさは 0 より大きい数字で入力してください")
            Exit Sub
        End If
        ' Size is the stamp's diameter before scaling: size 30 with a scale of 1 from
        ' Module1.Dimscale_Set gives radius 15.
        Dim radius As Double = size * Module1.Dimscale_Set() / 2
        Me.Hide()
        Dim center As Point3d
        If Tools.GetPoint("スタンプの位置を指定", center) Then
            Dim ids As New List(Of ObjectId)
            ids.Add(Tools.CreateCircle(center, radius, "", Nothing, "", 1.0, LineWeight.ByLayer))
            ' 弦は中心から半径の 1/3 の高さ
            Dim halfChord As Double = Math.Sqrt(radius ^ 2 - (radius / 3) ^ 2)
            ' With radius 15, halfChord = sqrt(225 - 25), about 14.14, so the chords at y = +5 and
            ' -5 end on the circle.
            For Each y As Double In {radius / 3, -radius / 3}
                ' Z is 0 at both ends, whatever the Z of the picked center.
                ids.Add(Tools.CreateLine(New Point3d(center.X - halfChord, center.Y + y, 0), New Point3d(center.X + halfChord, center.Y + y, 0), "", Nothing, "", 1.0, LineWeight.ByLayer))
            Next
            ' DrawTexts is overridable, so the text part can differ while the circle and chords
            ' stay the same.
            ids.AddRange(DrawTexts(center, radius, {TextBoxTop.Text, TextBoxDate.Text, TextBoxName.Text}))
            Tools.CreateGroup(ids.ToArray(), "", True)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' 3 段の文字を、それぞれの段の中央に書く（高さは半径の 1/3）
    ''' </summary>
    Protected Overridable Function DrawTexts(ByVal Center As Point3d, ByVal Radius As Double, ByVal Lines As String()) As ObjectId()
        Dim ids As New List(Of ObjectId)
        For i As Integer = 0 To 2
            ' Y offsets are 2/3 r, 0 and -2/3 r: with r = 15 that is 10, 0 and -10, the middles of
            ' the bands 5 to 15, -5 to 5 and -15 to -5.
            Dim pt As New Point3d(Center.X, Center.Y + Radius * 2 / 3 * (1 - i), 0)
            ' Each band is 2r/3 tall, twice the text height, e.g. 10 against 5 for r = 15.
            ids.Add(Tools.CreateText(pt, Lines(i), Radius / 3, 0, "", "", TextVerticalMode.TextVerticalMid, TextHorizontalMode.TextCenter, pt.ToArray(), False, False, LineWeight.ByLayer))
        Next
        Return ids.ToArray()
    End Function

End Class
