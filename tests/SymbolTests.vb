Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds2009

''' <summary>Terminal symbols, item symbols in a row and stamps.</summary>
Public Class SymbolTests
    Inherits AcadTest

    <Fact>
    Public Sub TerminalSymbolsAreNumberedAtEachPoint()
        ' The expected circle radius of 25 in the assertions below depends on this DIMSCALE value,
        ' so changing one means changing the other.
        adds.SysVar.SysVarDouble("DIMSCALE") = 10
        ' Two picked points followed by an empty line, which ends the picking, so exactly two
        ' symbols are expected, numbered in pick order.
        Input("0,0" & vbLf & "20,0" & vbLf & vbLf)
        Run(Of FrmTsin)(Sub(f)
                            f.TextBoxPrefix.Text = "T"
                            f.ButtonOK.PerformClick()
                        End Sub)
        Assert.Equal({25.0, 25.0}, Drawn(Of Circle)().Select(Function(c) c.Radius))
        Assert.Equal({"T1", "T2"}, Drawn(Of DBText)().Select(Function(t) t.TextString))
        Assert.Equal({New Point3d(0, 0, 0), New Point3d(20, 0, 0)}, Drawn(Of DBText)().Select(Function(t) t.AlignmentPoint))
        Assert.All(Drawn(Of DBText)(), Sub(t) Assert.Equal((TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid), (t.HorizontalMode, t.VerticalMode)))
    End Sub

    <Fact>
    Public Sub TerminalSymbolNeedsAWholeStartAndAPositiveSize()
        Input("0,0" & vbLf & vbLf)
        ' Each click is made inside the form callback, so a rejected click leaves the form open
        ' for the next attempt with corrected fields.
        Run(Of FrmTsin)(Sub(f)
                            f.TextBoxStart.Text = "1.5"
                            f.ButtonOK.PerformClick()
                            ' The start number is now valid, but the size is made invalid so that
                            ' the second click is also rejected; the form is never accepted and
                            ' nothing is drawn.
                            f.TextBoxStart.Text = "1" : f.TextBoxSize.Text = "0"
                            f.ButtonOK.PerformClick()
                        End Sub)
        Assert.Equal({"開始番号は整数で入力してください", "大きさは 0 より大きい数字で入力してください"}, UI.Messages)
        Assert.Empty(Drawn(Of Entity)())
    End Sub

    <Fact>
    Public Sub ItemSymbolsStandInARow()
        ' With DIMSCALE 2 and pitch 10, centres are 20 apart along the unit direction (0.6, 0.8)
        ' from 0,0 towards 3,4, which gives steps of (12, 16).
        adds.SysVar.SysVarDouble("DIMSCALE") = 2
        Input("0,0" & vbLf & "3,4" & vbLf)
        Run(Of FrmKsin)(Sub(f)
                            ' A count of 0 fails, and then a negative pitch fails, before the
                            ' third click succeeds; only these two messages are recorded.
                            f.TextBoxCount.Text = "0"
                            f.ButtonOK.PerformClick()
                            f.TextBoxCount.Text = "4" : f.TextBoxPitch.Text = "-1"
                            f.ButtonOK.PerformClick()
                            f.TextBoxPitch.Text = "10"
                            f.ButtonOK.PerformClick()
                        End Sub)
        Assert.Equal({"個数は 1 以上の整数で入力してください", "間隔は 0 より大きい数字で入力してください"}, UI.Messages)
        Assert.Equal({"1", "2", "3", "4"}, Drawn(Of DBText)().Select(Function(t) t.TextString))
        ' Coordinates are rounded because the direction is computed with floating-point
        ' arithmetic.
        Assert.Equal({(0.0, 0.0), (12.0, 16.0), (24.0, 32.0), (36.0, 48.0)}, Drawn(Of Circle)().Select(Function(c) (Math.Round(c.Center.X, 9), Math.Round(c.Center.Y, 9))))
    End Sub

    ''' <summary>
    ''' Picks 100,100, and the second callback checks the radio button chosen by the caller. The
    ''' function returns whether the top text box was enabled when the first callback ran. A top
    ''' value of Nothing leaves that box as the form set it.
    ''' </summary>
    Private Function Stamp(Of T As {FrmStamp, New})(type As Func(Of FrmStamp, Windows.Forms.RadioButton), Optional top As String = Nothing) As Boolean
        Dim editable As Boolean
        Input("100,100" & vbLf)
        Run(Of T)(Sub(f)
                      editable = f.TextBoxTop.Enabled
                      If top IsNot Nothing Then f.TextBoxTop.Text = top
                      f.TextBoxName.Text = "山田"
                      f.ButtonOK.PerformClick()
                  End Sub, Sub(f) type(f).Checked = True)
        Return editable
    End Function

    <Fact>
    Public Sub StampIsAGroupedCircleChordsAndTexts()
        Assert.False(Stamp(Of FrmStamp)(Function(f) f.TypeKentiku))
        Dim circle As Circle = Drawn(Of Circle)().Single()
        Assert.Equal((New Point3d(100, 100, 0), 7.5), (circle.Center, circle.Radius))
        ' The two chords lie 2.5 above and 2.5 below the centre, inside the radius 7.5 circle.
        Assert.Equal({102.5, 97.5}, Drawn(Of Line)().Select(Function(l) l.StartPoint.Y))
        Assert.Equal({"建築", Date.Today.ToString("yyyy.MM.dd"), "山田"}, Drawn(Of DBText)().Select(Function(t) t.TextString))
        Dim grp As Group = Groups().Single()
        ' Six entities: one circle, two chords and three texts.
        Assert.Equal(6, grp.NumEntities)
    End Sub

    <Fact>
    Public Sub UserStampNeedsItsTopText()
        ' An explicit empty top text keeps the editable box blank, so OK is refused and nothing is
        ' drawn.
        Assert.True(Stamp(Of FrmStamp)(Function(f) f.TypeUser, ""))
        Assert.Equal("上段の文字を入力してください", UI.Messages.Single())
        Assert.Empty(Drawn(Of Entity)())
        ' Drawing then succeeds within the same test, which shows that the refused attempt left no
        ' entities behind.
        Stamp(Of FrmStamp)(Function(f) f.TypeDrawing)
        Assert.Equal("図面", Drawn(Of DBText)().First().TextString)
    End Sub

    <Fact>
    Public Sub MTextStampHoldsTheThreeLines()
        Stamp(Of FrmStampML)(Function(f) f.TypeUser, "検図")
        Dim text As MText = Drawn(Of MText)().Single()
        ' The three stamp lines are joined by MText paragraph breaks (\P) instead of being
        ' separate DBText entities.
        Assert.Equal("検図\P" & Date.Today.ToString("yyyy.MM.dd") & "\P山田", text.Contents)
        Assert.Empty(Drawn(Of DBText)())
        Assert.Equal(2, Drawn(Of Line)().Count)
    End Sub
End Class
