Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds2009

''' <summary>ADDS_OBJVIEW: the palette that shows or hides the drawing's objects by type.</summary>
Public Class PaletteTests
    Inherits AcadTest

    <Fact>
    Public Sub TypesAreCountedAndHiddenOrShown()
        Dim lines As ObjectId() = {AddLine(0, 0, 1, 0), AddLine(0, 1, 1, 1)}
        Dim circle As ObjectId = Add(New Circle(Point3d.Origin, Vector3d.ZAxis, 2))
        Dim pane = AppPane.GetInstance()
        Dim palette As New ControlViewByObj
        ' ReadDwg counts the drawing's objects per type into the checkbox labels. A type with no
        ' objects, text here, is disabled.
        palette.ReadDwg()
        Assert.Equal(("線分 (2)", "円 (1)"), (palette.CheckBoxLine.Text, palette.CheckBoxCircle.Text))
        Assert.False(palette.CheckBoxText.Enabled)

        ' Unticking hides every line and leaves the circle, and the pane shows isolation without a
        ' Refresh call.
        palette.CheckBoxLine.Checked = False
        Assert.All(lines, Sub(id) Assert.False(Entity(Of Line)(id).Visible))
        Assert.True(Entity(Of Circle)(circle).Visible)
        Assert.Equal("隔離表示中", Autodesk.AutoCAD.ApplicationServices.Application.StatusBar.Panes.Single().Text)
        palette.CheckBoxLine.Checked = True
        Assert.All(lines, Sub(id) Assert.True(Entity(Of Line)(id).Visible))
        Assert.Equal(" 全表示中 ", Autodesk.AutoCAD.ApplicationServices.Application.StatusBar.Panes.Single().Text)

        ' The counts are a snapshot: a new line shows only after ReadDwg runs again.
        AddLine(0, 2, 1, 2)
        palette.ReadDwg()
        Assert.Equal("線分 (3)", palette.CheckBoxLine.Text)
    End Sub
End Class
