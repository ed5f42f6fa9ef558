Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds2009

''' <summary>ADDS_AREATRI: a triangle on a picked base line from its two other sides.</summary>
Public Class AreaTriTests
    Inherits AcadTest

    ''' <summary>
    ''' The base line that every test picks. The constructor feeds its handle to the command as the
    ''' first answer.
    ''' </summary>
    Private ReadOnly _base As ObjectId

    Public Sub New()
        _base = AddLine(0, 0, 5, 0)
        ' Queues the base line's handle and then the point 2,3 as typed answers, which the
        ' command's prompts take in that order.
        Input(_base.GetObject(OpenMode.ForRead).Handle.ToString() & vbLf & "2,3" & vbLf)
    End Sub

    <Fact>
    Public Sub DrawsTheTwoSidesAndTheLengthTexts()
        adds.SysVar.SysVarInteger("LUPREC") = 2
        ' With DIMSCALE 10, the height 2.5 typed below comes out as 25 on the drawn texts.
        adds.SysVar.SysVarDouble("DIMSCALE") = 10
        Dim marker As Integer = 0
        Run(Of FrmAreaTri)(Sub(f)
                ' Counted while the dialog is still open: one red circle at the origin. The check
                ' after the dialog shows it is gone once OK has drawn.
                marker = Drawn(Of Circle)().Where(Function(c) c.Center = Point3d.Origin AndAlso c.ColorIndex = 1).Count()
                f.TextBoxL1.Text = "3" : f.TextBoxL2.Text = "4"
                f.CheckBox1.Checked = True : f.TextBox1.Text = "2.5"
                f.ButtonOK.PerformClick()
            End Sub)
        Assert.Equal(1, marker)
        Dim lines As List(Of Line) = Drawn(Of Line)().Where(Function(l) l.ObjectId <> _base).ToList()
        Assert.Equal({New Point3d(0, 0, 0), New Point3d(5, 0, 0)}, lines.Select(Function(l) l.StartPoint))
        ' Side 3 from (0,0) and side 4 from (5,0), on a base of 5, meet at x = (9 − 16 + 25) / 10
        ' = 1.8 and y = √(9 − 3.24) = 2.4. Both new lines therefore end there.
        Assert.All(lines, Sub(l) Assert.True(l.EndPoint.DistanceTo(New Point3d(1.8, 2.4, 0)) < 0.000000001))
        Dim texts As List(Of DBText) = Drawn(Of DBText)()
        ' The texts are the base length 5, laid flat at the base's midpoint, and the height 2.4,
        ' turned upright.
        Assert.Equal({"5", "2.4"}, texts.Select(Function(t) t.TextString))
        Assert.Equal({25.0, 25.0}, texts.Select(Function(t) t.Height))
        Assert.Equal({0, Math.PI / 2}, texts.Select(Function(t) t.Rotation))
        Assert.Equal(New Point3d(2.5, 0, 0), texts(0).AlignmentPoint)
        Assert.Empty(Drawn(Of Circle)())
        Assert.Equal("2.5", Reg.GetEnvA("AreaTriTextH"))
    End Sub

    <Fact>
    Public Sub SidesThatMakeNoTriangleAreRefused()
        Dim cleared As Boolean = False
        Run(Of FrmAreaTri)(Sub(f)
                ' 1 + 2 is less than the base of 5, so no triangle exists. The refusal clears both
                ' boxes, and the second click then stops at the empty first side.
                f.TextBoxL1.Text = "1" : f.TextBoxL2.Text = "2"
                f.ButtonOK.PerformClick()
                cleared = f.TextBoxL1.Text = "" And f.TextBoxL2.Text = ""
                f.ButtonOK.PerformClick()
            End Sub)
        Assert.True(cleared)
        Assert.Equal({"入力された長さでは三角形は作図できません", "始点側の辺の長さを入力してください"}, UI.Messages)
        ' Only the base line is left in the drawing.
        Assert.Single(Drawn(Of Entity)())
    End Sub
End Class
