Option Compare Text
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Class FrmAreaTri

    ''' <summary>
    ''' sPnt and ePnt are the base line's end points, captured in Load and reused on OK. tPnt is the
    ''' clicked point, used only to choose which of the two possible apex positions to draw.
    ''' </summary>
    Dim sPnt As Point3d
    Dim ePnt As Point3d
    Dim tPnt As Point3d
    ''' <summary>
    ''' LineOid is kept so OK can fetch the base line again for its length and midpoint. CircleOid
    ''' is kept so FormClosed can delete the marker circle.
    ''' </summary>
    Dim LineOid As ObjectId
    Dim CircleOid As ObjectId
    ''' <summary>
    ''' AcadReg stores the label height under the key "AreaTriTextH", so the value typed on one run
    ''' is offered on the next.
    ''' </summary>
    Dim AcadReg As adds.AcadRegistry = adds.AcadRegistry.GetInstance()

    Private Sub FrmAreaTri_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim msg As String = "情報の読み込みに失敗しました"
        Dim tTeihen As Double
        Try
            Dim SelectFilter(0) As TypedValue
            ' The filter on DxfCode.Start with "Line" limits the on-screen pick to line entities
            ' only.
            SelectFilter(0) = New TypedValue(DxfCode.Start, "Line")

            LineOid = adds.Tools.SelectOnScreenSingle(SelectFilter, "三角形の底辺となる線分を選択：")
            '強制終了された場合，Formをクローズする
            If IsNothing(LineOid.Database) Then
                ' An ObjectId with no Database means nothing was picked. The form closes here,
                ' before any circle is drawn.
                Me.Close()
                Exit Sub
            End If

            Dim Aline As Line = CType(adds.Tools.GetEntity(LineOid), Line)

            sPnt = Aline.StartPoint  '始点座標を取得
            ePnt = Aline.EndPoint    '終点座標を取得
            ' For a Line the parameter runs from 0 to its length, so EndParam is the base length.
            tTeihen = Aline.EndParam
            ' On OK the base length is read back from TextBoxL3 with CDbl, so the value shown here
            ' is the one used in the triangle check.
            TextBoxL3.Text = tTeihen

            '高さを指定するために，クリックを要求
            Dim oResult As PromptPointResult = ed.GetPoint("三角形の頂点の方向を指定：")
            'キャンセルされた場合も終了
            If oResult.Status = PromptStatus.Cancel Then
                MsgBox("頂点の方向指定に失敗しました", MsgBoxStyle.Critical)
                Me.Close()
                Exit Sub
            End If

            tPnt = oResult.Value  '点を取得

            '始点に円を書く(後で削除する)
            ' 必要なパラメータを設定
            Dim Radius As Double
            Dim ColorT As Autodesk.AutoCAD.Colors.Color

            ' The marker circle is sized from the base, so a base of 20 gives a radius of 1.
            Radius = tTeihen * 0.05

            ColorT = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, 1)

            ' A red circle (colour index 1) is drawn at sPnt. It shows the end that TextBoxL1's
            ' length is measured from.
            CircleOid = adds.Tools.CreateCircle(sPnt, Radius, "", ColorT, "", 1.0, LineWeight.ByLayer)

            '前回実行時の文字高さを読み込み
            Dim sTextsize As String = AcadReg.GetEnvA("AreaTriTextH")
            If sTextsize = "" Then
                'まだ設定がない場合はシステム変数から文字高さを求める
                Dim dimscale, textsize As Double
                dimscale = adds.SysVar.SysVarDouble("DimScale")
                textsize = adds.SysVar.SysVarDouble("Textsize")
                ' This is the text height on paper. Textsize 250 with DimScale 100 gives 2.5.
                sTextsize = textsize / dimscale
            End If

            ' TextBox1 holds the height on paper. OK multiplies it by the dimension scale to get
            ' the model-space height.
            TextBox1.Text = sTextsize

        Catch ex As Exception
            adds.Message.ErrMessage(ex, msg)
        End Try
    End Sub

    Private Sub CommandButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim msg As String = "辺の長さを入力してください"

        Try
            ' Flag goes False on any validation failure. msg is prefixed or replaced so the
            ' message box names the problem.
            Dim Flag As Boolean = True
            Dim tTeihen As Double                                   '底辺
            Dim Radius1 As Double                                   '始点側の半径=三角形の一辺
            Dim Radius2 As Double                                   '終点側の半径=三角形の一辺
            '三角関数を使って三角形を作図する
            If TextBoxL1.Text = "" Then
                msg = "始点側の" & msg
                Flag = False
            ElseIf TextBoxL2.Text = "" Then
                msg = "終点側の" & msg
                Flag = False
            Else
                '入力された長さを取得
                tTeihen = CDbl(TextBoxL3.Text)
                Radius1 = CDbl(TextBoxL1.Text)
                Radius2 = CDbl(TextBoxL2.Text)
                '底辺が残りの2辺の差以下または和以上なら，作図できない
                If tTeihen <= System.Math.Abs(Radius1 - Radius2) Or tTeihen >= Radius1 + Radius2 Then
                    ' Equality is rejected as well. A base of 5 with sides 2 and 3 gives 5 >= 5,
                    ' which would be a flat triangle.
                    msg = "入力された長さでは三角形は作図できません"
                    ' Only the two side boxes are cleared. The base length stays as read from the
                    ' line.
                    TextBoxL1.Text = ""
                    TextBoxL2.Text = ""
                    Flag = False
                End If
            End If
            If Flag = False Then
                MsgBox(msg, MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' 辺の長さと端点から第三の点の座標を求める
            Dim tPnt1 As Point2d
            Dim ePnt2 As Point2d
            Dim p0 As Point2d
            Dim p1 As Point2d

            ' The apex is worked out in the XY plane, so any Z on the line's end points is dropped
            ' here.
            tPnt1 = New Point2d(sPnt.X, sPnt.Y)
            ePnt2 = New Point2d(ePnt.X, ePnt.Y)

            adds.Tools.GetTriangleC(tPnt1, ePnt2, Radius1, Radius2, p0, p1)

            '求めた座標のうち，指定した方向に近い方を取る
            Dim tPnt2 As Point3d

            ' The two circle intersections are mirror images across the base. The one nearer the
            ' clicked direction wins. Both candidates are placed at Z = 0.
            If tPnt.DistanceTo(New Point3d(p0.X, p0.Y, 0.0)) < tPnt.DistanceTo(New Point3d(p1.X, p1.Y, 0.0)) Then
                tPnt2 = New Point3d(p0.X, p0.Y, 0.0)
            Else
                tPnt2 = New Point3d(p1.X, p1.Y, 0.0)
            End If
            ' Only the two new sides are drawn, from each base end to the chosen apex. The
            ' selected base line is left as it is.
            adds.Tools.CreateLine(sPnt, tPnt2, "", Nothing, "", 1.0, LineWeight.ByLayer)
            adds.Tools.CreateLine(ePnt, tPnt2, "", Nothing, "", 1.0, LineWeight.ByLayer)

            ' The length and height labels are drawn only when this box is checked. The text
            ' height is saved afterwards either way.
            If CheckBox1.Checked = True Then
                'dimscaleを読み込み
                Dim dimscale, textsize As Double
                ' The dimension scale converts the paper height from TextBox1 into a drawing
                ' height.
                dimscale = adds.SysVar.SysVarDouble("DimScale")

                'AutoCADの設定によりdimscaleを変更する場合がある
                Dim bi As Boolean = False

                Dim DimAnno As Integer = adds.SysVar.SysVarInteger("DIMANNO")
                ' bi is passed to both CreateText calls. It is True only when DIMANNO is 1.
                If DimAnno = 1 Then
                    bi = True
                    ' With annotative dimensions the scale comes from the current annotation
                    ' scale. A value of 0.01 gives 100.
                    dimscale = 1 / adds.SysVar.SysVarDouble("CANNOSCALEVALUE")
                End If

                Dim tAline As Line = adds.Tools.GetEntity(LineOid)

                '文字の高さをdimscaleを考慮し設定
                textsize = CDbl(TextBox1.Text) * dimscale

                '文字の角度を底辺の向きにする
                Dim angle, angdeg As Double
                ' This is the base direction in radians from the X axis, going from the start
                ' point to the end point. It sets the rotation of both labels.
                angle = (New Vector2d(ePnt.X - sPnt.X, ePnt.Y - sPnt.Y)).Angle

                '長さの小数桁数を取得
                Dim tKetasu As Double
                tKetasu = adds.SysVar.SysVarInteger("LUPREC")

                Dim tPnt4 As Point3d
                Dim sPntOfText(2) As Double

                '底辺の長さ
                Dim teihen As Double
                teihen = tAline.EndParam

                '高さ
                Dim takasa As Double

                '底辺の中点の座標計算
                tPnt4 = tAline.GetPointAtParameter(teihen / 2)

                ' The same midpoint is copied into an array, which CreateText takes as its
                ' alignment point.
                sPntOfText(0) = tPnt4.X
                sPntOfText(1) = tPnt4.Y
                sPntOfText(2) = tPnt4.Z

                '角度の計算
                angdeg = Math.Acos((-(Radius2 ^ 2) + Radius1 ^ 2 + tTeihen ^ 2) / (2 * Radius1 * tTeihen))

                ' angdeg is the triangle's angle at sPnt, found by the law of cosines. With
                ' Radius1 4, Radius2 3 and base 5, its cosine is (−9+16+25)/40 = 0.8. Stepping
                ' Radius1 × 0.8 = 3.2 along the base from sPnt gives tPnt8, the foot of the
                ' altitude.
                Dim tPnt8 As Point3d

                ' 頂点から底辺に下ろした垂線の足
                tPnt8 = New Point3d(sPnt.X + Radius1 * Math.Cos(angdeg) * Math.Cos(angle), sPnt.Y + Radius1 * Math.Cos(angdeg) * Math.Sin(angle), 0.0)

                ' Height of the triangle. In the 3-4-5 case it is √(16−10.24) = 2.4.
                takasa = tPnt8.DistanceTo(tPnt2)

                '数字の計算終了。
                Dim sPntOfText2(2) As Double
                Dim tPnt7 As Point3d
                ' tPnt7 is the midpoint between the altitude's foot and the apex, where the height
                ' label is placed.
                tPnt7 = New Point3d((tPnt8.X + tPnt2.X) / 2, (tPnt8.Y + tPnt2.Y) / 2, 0.0)

                sPntOfText2(0) = tPnt7.X
                sPntOfText2(1) = tPnt7.Y
                sPntOfText2(2) = tPnt7.Z

                'LUPRECの小数桁数で丸める
                If tKetasu > 0 Then
                    ' LUPREC 2 gives a factor of 100, so 2.4567 becomes 2.46.
                    tKetasu = 10 ^ tKetasu
                    teihen = Math.Round(teihen * tKetasu) / tKetasu
                    takasa = Math.Round(takasa * tKetasu) / tKetasu
                Else
                    ' With LUPREC 0, values round to whole numbers, so a height of 2.4 is shown as
                    ' 2.
                    teihen = Math.Round(teihen)
                    takasa = Math.Round(takasa)
                End If

                '文字を挿入
                adds.Tools.CreateText(tPnt4, CStr(teihen), textsize, angle, "", "", TextVerticalMode.TextBottom, TextHorizontalMode.TextCenter, sPntOfText, bi, False, LineWeight.ByLayer)

                ' The height text is turned 90° from the base and centred on the altitude's
                ' midpoint.
                adds.Tools.CreateText(tPnt7, CStr(takasa), textsize, angle + Math.PI / 2, "", "", TextVerticalMode.TextBottom, TextHorizontalMode.TextCenter, sPntOfText2, bi, False, LineWeight.ByLayer)

            End If

            '文字高さを保存
            AcadReg.SetEnvA("AreaTriTextH", TextBox1.Text)

            '終了
            Me.Close()

        Catch ex As Exception
            ' Any exception shows msg and skips Me.Close, so the form stays open for another try.
            adds.Message.ErrMessage(ex, msg)

        End Try

    End Sub

    '文字記入の時のみ文字高さを入力可能
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' TextBox1 is enabled only when labels will be written.
        If CheckBox1.Checked Then
            TextBox1.Enabled = True
        Else
            TextBox1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' This runs on every close, including OK, Cancel and the early exits in Load.
    ''' </summary>
    Private Sub FrmAreaTri_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '始点を表示している図形を削除する
        If Not IsNothing(CircleOid) Then
            Try
                ' The marker circle from Load is deleted whenever the form closes. A failed delete
                ' is reported but does not stop the close.
                adds.Tools.EntDel(CircleOid)
            Catch ex As Exception
                adds.Message.ErrMessage(ex, "線分始点の赤丸の削除に失敗しました")
            End Try
        End If
    End Sub
End Class
