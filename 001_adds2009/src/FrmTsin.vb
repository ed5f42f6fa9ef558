Option Compare Text
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds

''' <summary>
''' 端子記号。指示した点ごとに、円と中央の「頭文字＋番号」を作図する（番号は 1 ずつ増える、Enter で終了）
''' </summary>
Public Class FrmTsin

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim startNo As Integer
        Dim size As Double
        If Not ReadSymbol(TextBoxStart.Text, TextBoxSize.Text, startNo, size) Then Exit Sub
        ' E.g. size 10 with a scale of 2 from Module1.Dimscale_Set gives diameter 20: circle
        ' radius 10 and text height 10.
        Dim diameter As Double = size * Module1.Dimscale_Set()
        Me.Hide()
        Dim pt As Point3d
        ' Repeats until Tools.GetPoint returns False; each symbol is drawn as soon as its point is
        ' given.
        Do While Tools.GetPoint("端子記号の位置を指定", pt)
            ' The label is the prefix text joined to the number, e.g. prefix 'T' from 3 gives T3,
            ' T4 and so on.
            DrawSymbol(pt, TextBoxPrefix.Text & startNo, diameter)
            startNo += 1
        Loop
        Me.Close()
    End Sub

    ''' <summary>
    ''' 開始番号（整数）と大きさ（0 より大きい数）を読む。だめならメッセージを出して False
    ''' </summary>
    Friend Shared Function ReadSymbol(ByVal StartText As String, ByVal SizeText As String, ByRef StartNo As Integer, ByRef Size As Double) As Boolean
        ' Shared so FrmKsin checks start and size the same way; any integer, zero or negative too,
        ' is accepted, and on failure the caller only needs to exit.
        If Not Integer.TryParse(StartText, StartNo) Then
            Message.CriticalMessage("開始番号は整数で入力してください")
            Return False
        End If
        ' Checks stop at the first bad field, so only one message is shown.
        If Not Double.TryParse(SizeText, Size) OrElse Size <= 0 Then
            Message.CriticalMessage("大きさは 0 より大きい数字で入力してください")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 直径 Diameter の円と、その中央に文字（高さは直径の半分）
    ''' </summary>
    Friend Shared Sub DrawSymbol(ByVal Center As Point3d, ByVal Text As String, ByVal Diameter As Double)
        ' Circle and text are made as separate entities and are not grouped.
        Tools.CreateCircle(Center, Diameter / 2, "", Nothing, "", 1.0, LineWeight.ByLayer)
        Tools.CreateText(Center, Text, Diameter / 2, 0, "", "", TextVerticalMode.TextVerticalMid, TextHorizontalMode.TextCenter, Center.ToArray(), False, False, LineWeight.ByLayer)
    End Sub

End Class
