Imports System.IO
Imports System.Xml
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds2009

''' <summary>ADDS_STLHA, ADDS_STLHB and ADDS_STLP: steel sections, their names as text or leaders, and the catalogs.</summary>
Public Class SteelTests
    Inherits AcadTest

    ''' <summary>
    ''' The test's install folder, which holds the catalogs.
    ''' </summary>
    Private ReadOnly _location As String

    Public Sub New()
        ' The profile is cleared for each test so that stored dialog choices from one test do not
        ' reach another.
        ClearProfile()
        _location = Install()
    End Sub

    ''' <summary>
    ''' Points closer than 0.000001 count as equal.
    ''' </summary>
    Private Shared Function Near(a As Point2d, x As Double, y As Double) As Boolean
        Return a.GetDistanceTo(New Point2d(x, y)) < 0.000001
    End Function

    <Fact>
    Public Sub HBeamWithFilletsIsAGroupedOutlineAndPoint()
        ' The insertion point, then an empty line to end the prompt.
        Input("100,100" & vbLf & vbLf)
        Run(Of FrmSteel)(Sub(f)
                             f.ComboBoxName.SelectedItem = "H-300×150×6.5×9"
                             f.RadioButtonMC.Checked = True
                             f.ButtonOK.PerformClick()
                         End Sub, Sub(f) f.TabControl1.SelectTab(0))
        Dim outline As Polyline = Drawn(Of Polyline)().Single()
        Assert.True(outline.Closed)
        ' The fillets add four vertices to the 16 of the outline without them, shown in the next
        ' test. The only bulged vertices, 3, 6, 13 and 16, carry tan(π/8), which makes each arc a
        ' quarter circle.
        Assert.Equal(20, outline.NumberOfVertices)
        ' With the centre placement, the picked point 100,100 is the middle. Vertex 0 lies 300 / 2
        ' = 150 below it, at (100, −50), and vertex 1 lies half the flange width, 75, to its left.
        Assert.True(Near(outline.GetPoint2dAt(0), 100, -50) AndAlso Near(outline.GetPoint2dAt(1), 25, -50))
        Dim bulged As Integer() = Enumerable.Range(0, 20).Where(Function(i) outline.GetBulgeAt(i) <> 0).ToArray()
        Assert.Equal({3, 6, 13, 16}, bulged)
        Assert.Equal(Math.Tan(Math.PI / 8), outline.GetBulgeAt(3), 12)
        Dim mark As DBPoint = Drawn(Of DBPoint)().Single()
        ' A point on Defpoints marks the section's centre, which here is the picked point. It is
        ' grouped with the outline.
        Assert.Equal(("Defpoints", New Point3d(100, 100, 0)), (mark.Layer, mark.Position))
        Dim grp As Group = Groups().Single()
        Assert.Equal({outline.ObjectId, mark.ObjectId}, grp.GetAllEntityIds())
    End Sub

    <Fact>
    Public Sub TurnedHBeamWithoutFilletHasSixteenVertices()
        Input("0,0" & vbLf & vbLf)
        Run(Of FrmSteel)(Sub(f)
                             f.ComboBoxName.SelectedItem = "H-300×150×6.5×9"
                             ' A fillet of 0 gives square corners, and 90 turns the section.
                             f.TextBoxP5.Text = "0"
                             f.ButtonOK.PerformClick()
                         End Sub, Sub(f)
                                      f.TabControl1.SelectTab(0)
                                      f.TextBoxRotate.Text = "90"
                                  End Sub)
        Dim outline As Polyline = Drawn(Of Polyline)().Single()
        Assert.Equal(16, outline.NumberOfVertices)
        ' The box spans x −300 to 0 and y 0 to 150, so the picked origin is a corner and the
        ' centre is (−150, 75). Vertex 0, 150 below the centre before turning, lands 150 to its
        ' right at (0, 75).
        Assert.True(Near(outline.GetPoint2dAt(0), 0, 75), outline.GetPoint2dAt(0).ToString())
        Dim p As Point3d = Drawn(Of DBPoint)().Single().Position
        ' The marker sits at that centre, not at the pick.
        Assert.True(Near(New Point2d(p.X, p.Y), -150, 75))
    End Sub

    <Fact>
    Public Sub PipeIsTwoCircles()
        Input("0,0" & vbLf & vbLf)
        Dim names As String() = Nothing
        Run(Of FrmSteel)(Sub(f)
                             names = f.ComboBoxName.Items.Cast(Of String)().ToArray()
                             f.ComboBoxName.SelectedItem = "φ114.3×4.5"
                             f.ButtonOK.PerformClick()
                         End Sub, Sub(f) f.TabControl1.SelectTab(1))
        Assert.Contains("φ48.6×2.3", names)
        Dim circles As List(Of Circle) = Drawn(Of Circle)()
        ' For φ114.3×4.5 the outer radius is 114.3 / 2 = 57.15 and the inner radius is 57.15 − 4.5
        ' = 52.65. Both circles centre on (57.15, 57.15), so the picked origin is the lower-left
        ' corner of the outer square.
        Assert.Equal({57.15, 52.65}, circles.Select(Function(c) Math.Round(c.Radius, 6)))
        Assert.All(circles, Sub(c) Assert.Equal(New Point3d(57.15, 57.15, 0), c.Center))
    End Sub

    <Fact>
    Public Sub NameAsTextAndAsLeader()
        ' The text takes a point and a second point for its angle, then an empty line. The leader
        ' takes two points, then two empty lines.
        Input("10,10" & vbLf & "20,20" & vbLf & vbLf & "0,0" & vbLf & "10,10" & vbLf & vbLf & vbLf)
        Run(Of FrmSteel)(Sub(f)
                             f.TypeText.Checked = True
                             f.ButtonOK.PerformClick()
                             f.TypeLeader.Checked = True
                             f.ButtonOK.PerformClick()
                         End Sub)
        Dim text As DBText = Drawn(Of DBText)().Single()
        ' The default name is H-100×100×6×8, the angle from (10,10) to (20,20) is π/4, and the
        ' height is 2.5.
        Assert.Equal(("H-100×100×6×8", New Point3d(10, 10, 0), Math.PI / 4, 2.5), (text.TextString, text.Position, text.Rotation, text.Height))
        Dim leader As MLeader = Drawn(Of MLeader)().Single()
        Assert.Equal("H-100×100×6×8", leader.MText.Contents)
        Assert.Equal({New Point3d(0, 0, 0), New Point3d(10, 10, 0)}, {leader.GetVertex(0, 0), leader.GetVertex(0, 1)})
    End Sub

    ''' <summary>
    ''' Names of every Section in the H-section catalog, in file order.
    ''' </summary>
    Private Function CatalogNames() As String()
        Dim xml As New XmlDocument
        xml.Load(Path.Combine(_location, "LISP", "Catalog", "H形鋼.xml"))
        Return xml.SelectNodes("Sections/Section/Name").Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToArray()
    End Function

    <Fact>
    Public Sub RegisterAddsASectionAndDeleteRemovesIt()
        Dim catalog As String = Path.Combine(_location, "LISP", "Catalog", "H形鋼.xml")
        ' An empty Section with no name is put first. The names read below skip it, and no read
        ' error is printed.
        File.WriteAllText(catalog, File.ReadAllText(catalog).Replace("<Sections>", "<Sections><Section />"))
        Dim added As String() = Nothing
        Run(Of FrmSteel)(Sub(f)
                             f.ComboBoxName.Text = "H-100×100×6×8"
                             ' Saving a name that is already listed is refused with the duplicate
                             ' message, so the name stays once. The new size, with its five
                             ' parameters, is appended last.
                             f.ButtonSave1.PerformClick()
                             f.ComboBoxName.Text = "H-250×125×6×9"
                             f.TextBoxP1.Text = "250" : f.TextBoxP2.Text = "125" : f.TextBoxP3.Text = "6" : f.TextBoxP4.Text = "9" : f.TextBoxP5.Text = "8"
                             f.ButtonSave1.PerformClick()
                             added = CatalogNames()
                             f.ComboBoxName.SelectedItem = "H-150×150×7×10"
                             ' No keeps the entry and Yes removes it. A name that is not in the
                             ' catalog prints the delete failure.
                             UI.Answer = Windows.Forms.DialogResult.No
                             f.ButtonDel1.PerformClick()
                             UI.Answer = Windows.Forms.DialogResult.Yes
                             f.ButtonDel1.PerformClick()
                             f.ComboBoxName.Text = "H-1×1×1×1"
                             f.ButtonDel1.PerformClick()
                         End Sub)
        Assert.Equal("部材名が重複しています。", UI.Messages.First())
        Assert.Single(added, "H-100×100×6×8")
        Assert.Equal("H-250×125×6×9", added.Last())
        Assert.Contains("部材名の削除に失敗しました", Output)
        Dim listed As String() = Nothing
        Run(Of FrmSteel)(Sub(f) listed = f.ComboBoxName.Items.Cast(Of String)().ToArray())
        ' Reopening lists the catalog names sorted, without the deleted one.
        Assert.Equal(added.Where(Function(n) n <> "H-150×150×7×10").OrderBy(Function(n) n), listed)
        Assert.DoesNotContain("データファイルの読込みに失敗しました", Output)
    End Sub

    <Fact>
    Public Sub ZeroOrTextParametersDrawNothing()
        Input("0,0" & vbLf & vbLf)
        ' Each attempt gives the same message: a zero height, a text height, an empty fillet, and
        ' a text rotation. A fillet of 0 is accepted, as the turned beam shows, so only the
        ' rotation text stops the last try.
        Run(Of FrmSteel)(Sub(f)
                             f.TextBoxP1.Text = "0"
                             f.ButtonOK.PerformClick()
                             f.TextBoxP1.Text = "せい"
                             f.ButtonOK.PerformClick()
                             f.TextBoxP1.Text = "100"
                             f.TextBoxP5.Text = ""
                             f.ButtonOK.PerformClick()
                             f.TextBoxP5.Text = "0"
                             f.TextBoxRotate.Text = "右"
                             f.ButtonOK.PerformClick()
                         End Sub)
        ' Nothing is drawn after these attempts.
        Assert.Equal(Enumerable.Repeat("パラメータは 0 より大きい数字を入れてください", 4), UI.Messages)
        Assert.Empty(Drawn(Of Entity)())
    End Sub

    <Fact>
    Public Sub SettingsAreRestoredNextTime()
        Run(Of FrmSteel)(Sub(f)
                             ' Index 2 is H-200×200×8×12. This name, the TR placement and the text
                             ' output all come back when the dialog opens again.
                             f.ComboBoxName.SelectedIndex = 2
                             f.RadioButtonTR.Checked = True
                             f.TypeText.Checked = True
                             f.ButtonOK.PerformClick()
                         End Sub)
        Dim restored As Object() = Nothing
        Run(Of FrmSteel)(Sub(f) restored = {f.ComboBoxName.Text, f.RadioButtonTR.Checked, f.TypeText.Checked})
        Assert.Equal(New Object() {"H-200×200×8×12", True, True}, restored)
        Dim pipe As String = Nothing
        ' The pipe page shows φ114.3×4.5, not the name chosen on the H-section page.
        Run(Of FrmSteel)(Sub(f) pipe = f.ComboBoxName.Text, Sub(f) f.TabControl1.SelectTab(1))
        Assert.Equal("φ114.3×4.5", pipe)
    End Sub
End Class
