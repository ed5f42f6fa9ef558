Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds2009
Imports AcadApp = Autodesk.AutoCAD.ApplicationServices.Application

''' <summary>Isolating and hiding objects, the status pane, block counts, find and replace, and the annotative change.</summary>
Public Class ObjectTests
    Inherits AcadTest

    ''' <summary>
    ''' Joins the handles with spaces and adds two line feeds: one enters the picks and one ends the
    ''' selection.
    ''' </summary>
    Private Shared Function HandlesOf(ParamArray ids As ObjectId()) As String
        Return String.Join(" ", ids.Select(Function(id) id.GetObject(OpenMode.ForRead).Handle.ToString())) & vbLf & vbLf
    End Function

    ''' <summary>
    ''' The entities' Visible flags, in argument order.
    ''' </summary>
    Private Function Visible(ParamArray ids As ObjectId()) As Boolean()
        Return ids.Select(Function(id) Entity(Of Entity)(id).Visible).ToArray()
    End Function

    ''' <summary>
    ''' Text of the status bar's only pane.
    ''' </summary>
    Private ReadOnly Property PaneText As String
        Get
            Return AcadApp.StatusBar.Panes.Single().Text
        End Get
    End Property

    <Fact>
    Public Sub IsolateHideAndShowAll()
        Dim a As ObjectId = AddLine(0, 0, 1, 0), b As ObjectId = AddLine(0, 1, 1, 1), c As ObjectId = AddLine(0, 2, 1, 2)
        ' Showing all succeeds even when nothing is hidden.
        Assert.True(IsolateView.AddsUnIsolateObjects())
        Input(HandlesOf(a))
        ' Isolating a hides b and c. Refresh is called before the pane is read so that its text
        ' follows the new state.
        Assert.True(IsolateView.AddsIsolateObjects())
        AppPane.GetInstance().Refresh()
        Assert.Equal({True, False, False}, Visible(a, b, c))
        Assert.Equal("隔離表示中", PaneText)
        Assert.True(IsolateView.AddsUnIsolateObjects())
        AppPane.GetInstance().Refresh()
        Assert.Equal({True, True, True}, Visible(a, b, c))
        Assert.Equal(" 全表示中 ", PaneText)
        ' Hiding works the other way round: only the picked b is hidden.
        Input(HandlesOf(b))
        Assert.True(IsolateView.AddsHideObjects())
        Assert.Equal({True, False, True}, Visible(a, b, c))
        ' With no input the selection is empty, so isolate and hide both return False and change
        ' nothing.
        Input("")
        Assert.False(IsolateView.AddsIsolateObjects())
        Assert.False(IsolateView.AddsHideObjects())
        Assert.Equal({True, False, True}, Visible(a, b, c))
    End Sub

    <Fact>
    Public Sub PaneClickTogglesIsolation()
        Dim a As ObjectId = AddLine(0, 0, 1, 0), b As ObjectId = AddLine(0, 1, 1, 1)
        ' The pane is a private field of AppPane, so it is read by reflection in order to raise
        ' its click.
        Dim pane As Autodesk.AutoCAD.Windows.Pane = AppPane.GetInstance().GetType().GetField("_pane", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AppPane.GetInstance())
        AppPane.GetInstance().Refresh()
        Input(HandlesOf(b))
        ' With everything shown, a click takes the pick of b and isolates it. The next click shows
        ' everything again.
        pane.Click()
        Assert.Equal({False, True}, Visible(a, b))
        Assert.Equal("隔離表示中", PaneText)
        pane.Click()
        Assert.Equal({True, True}, Visible(a, b))
        Assert.Equal(" 全表示中 ", PaneText)
    End Sub

    ''' <summary>A block definition with the name, and a reference to it in a space.</summary>
    Private Function Insert(name As String, Optional space As String = BlockTableRecord.ModelSpace) As ObjectId
        Using tr As Transaction = Doc.Database.TransactionManager.StartTransaction()
            Dim blocks As BlockTable = tr.GetObject(Doc.Database.BlockTableId, OpenMode.ForWrite)
            ' An existing definition is reused, so repeated names share one block.
            If Not blocks.Has(name) Then blocks.Add(New BlockTableRecord With {.Name = name})
            Dim ref As New BlockReference(Point3d.Origin, blocks(name))
            ' The reference goes into the named space's record, which is model space unless
            ' another space is given.
            Dim id As ObjectId = CType(tr.GetObject(blocks(space), OpenMode.ForWrite), BlockTableRecord).AppendEntity(ref)
            tr.Commit()
            Return id
        End Using
    End Function

    <Fact>
    Public Sub BlockCountCoversModelSpaceAndLayouts()
        DbCount.AddsDbcount()
        Assert.Contains("ブロックの参照はありません", Output)
        ' A has three references, one of them in paper space, and B has one. The list is sorted by
        ' name, so A comes before B even though B was inserted first, and the total is 4.
        Insert("B") : Insert("A") : Insert("A") : Insert("A", BlockTableRecord.PaperSpace)
        DbCount.AddsDbcount()
        Assert.EndsWith(vbLf & "A : 3" & vbLf & "B : 1" & vbLf & "合計 : 4" & vbLf, Output)
    End Sub

    <Fact>
    Public Sub InsertCountCoversTheSelectedReferencesOnly()
        Dim a As ObjectId = Insert("A"), b As ObjectId = Insert("B")
        Insert("A")
        Dim line As ObjectId = AddLine(0, 0, 1, 1)
        ' The line is picked but is not a reference, and the third A reference is not picked, so
        ' each name counts 1.
        Input(HandlesOf(a, b, line))
        INumber.AddsINumber()
        Assert.EndsWith(vbLf & "A : 1" & vbLf & "B : 1" & vbLf & "合計 : 2" & vbLf, Output)
        Input("")
        INumber.AddsINumber()
        Assert.Contains("ブロックが選択されませんでした", Output)
    End Sub

    <Fact>
    Public Sub ReplaceTextInTextsAndOptionallyInDimensionsAndLeaders()
        Dim text As ObjectId = Add(New DBText With {.TextString = "部材 A-1"})
        Dim mtext As ObjectId = Add(New MText With {.Contents = "A-1\PA-1"})
        Dim other As ObjectId = Add(New DBText With {.TextString = "A-2"})
        Dim dimension As ObjectId = Add(New RotatedDimension(0, Point3d.Origin, New Point3d(10, 0, 0), New Point3d(5, 5, 0), "A-1", ObjectId.Null))
        Dim leader As New MLeader
        leader.MText = New MText With {.Contents = "A-1 詳細"}
        Dim leaderId As ObjectId = Add(leader)
        Dim attribute As New AttributeReference With {.TextString = "A-1"}
        Entity(Of BlockReference)(Insert("札")).AttributeCollection.AppendAttribute(attribute)
        ' Search text A-1, replacement B-2.
        Input("A-1" & vbLf & "B-2" & vbLf)
        ' By default only the DBText and the MText change, giving 2 objects. Both occurrences
        ' inside the MText are replaced, while the dimension, leader and attribute keep A-1.
        Assert.Equal(2, FandR.ReplaceText())
        Assert.Equal(("部材 B-2", "B-2\PB-2", "A-2"), (Entity(Of DBText)(text).TextString, Entity(Of MText)(mtext).Contents, Entity(Of DBText)(other).TextString))
        Assert.Equal(("A-1", "A-1 詳細"), (Entity(Of Dimension)(dimension).DimensionText, Entity(Of MLeader)(leaderId).MText.Contents))
        Input("A-1" & vbLf & "C-3" & vbLf)
        Assert.Equal("A-1", attribute.TextString)
        ' With the 相当する文字 type, the dimension text, the leader's MText and the attribute change,
        ' giving 3 objects. The plain texts no longer hold A-1.
        Assert.Equal(3, FandR.ReplaceText(FandR.EntityTypes.相当する文字))
        Assert.Equal(("C-3", "C-3 詳細", "C-3"), (Entity(Of Dimension)(dimension).DimensionText, Entity(Of MLeader)(leaderId).MText.Contents, attribute.TextString))
        ' No replacement is typed, so the call returns -1 and A-2 stays as it was.
        Input("A-2" & vbLf)
        Assert.Equal(-1, FandR.ReplaceText())
        Assert.Equal("A-2", Entity(Of DBText)(other).TextString)
    End Sub

    <Fact>
    Public Sub AnnotativeFollowsDimanno()
        Dim ids As ObjectId() = {Add(New DBText With {.TextString = "a"}), Add(New MText With {.Contents = "b"}),
                                 Add(New AlignedDimension(Point3d.Origin, New Point3d(1, 0, 0), New Point3d(0, 1, 0), "", ObjectId.Null)), Add(New MLeader)}
        Dim line As ObjectId = AddLine(0, 0, 1, 0)
        ' Setting the Standard dimension style annotative decides the direction. The four
        ' annotation objects become annotative, the line cannot be, and the reported count is 4.
        adds.Tools.SetDimStyleAnno("Standard", True)
        Input("all" & vbLf & vbLf)
        ChangeAnno.AddsChangeAnno()
        Assert.All(ids, Sub(id) Assert.Equal(AnnotativeStates.True, Entity(Of DBObject)(id).Annotative))
        Assert.Equal(AnnotativeStates.NotApplicable, Entity(Of Line)(line).Annotative)
        Assert.Contains("4 個のオブジェクトを異尺度対応にしました", Output)
        ' With the style non-annotative again, only the picked text is switched off and the MText
        ' stays annotative.
        adds.Tools.SetDimStyleAnno("Standard", False)
        Input(HandlesOf(ids(0)))
        ChangeAnno.AddsChangeAnno()
        Assert.Equal(New AnnotativeStates() {AnnotativeStates.False, AnnotativeStates.True}, {ids(0), ids(1)}.Select(Function(id) Entity(Of DBObject)(id).Annotative).ToArray())
        Assert.Contains("1 個のオブジェクトを非異尺度対応にしました", Output)
    End Sub
End Class
