Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds2009

''' <summary>ADDS_CreateView and ADDS_SetView: saving the current view under a name and making a named view current.</summary>
Public Class ViewTests
    Inherits AcadTest

    ''' <summary>
    ''' Saves the current view under the given name through the create-view form.
    ''' </summary>
    Private Sub Create(name As String)
        Run(Of FrmCreateView)(Sub(f)
                                  f.TextBoxView.Text = name
                                  f.ButtonOK.PerformClick()
                              End Sub)
    End Sub

    ''' <summary>
    ''' Reads the names the set-view form lists, without pressing OK.
    ''' </summary>
    Private Function Listed() As String()
        Dim names As String() = Nothing
        Run(Of FrmSetView)(Sub(f) names = f.ListBoxView.Items.Cast(Of String)().ToArray())
        Return names
    End Function

    <Fact>
    Public Sub CreatedViewIsListedAndBecomesCurrent()
        Dim view As ViewTableRecord = Doc.Editor.GetCurrentView()
        ' The two views are saved with different centres, so making the first one current can be
        ' checked by its centre.
        view.CenterPoint = New Point2d(100, 50) : view.Height = 80
        Doc.Editor.SetCurrentView(view)
        Create("北")
        view.CenterPoint = New Point2d(0, 0)
        Doc.Editor.SetCurrentView(view)
        Create("南")
        Assert.Equal({"北", "南"}, Listed())
        Run(Of FrmSetView)(Sub(f)
                               f.ListBoxView.SelectedItem = "北"
                               f.ButtonOK.PerformClick()
                           End Sub)
        Assert.Equal(New Point2d(100, 50), Doc.Editor.GetCurrentView().CenterPoint)
    End Sub

    <Fact>
    Public Sub EmptyOrTakenNamesAreNotSaved()
        Create("北")
        ' The second save of the same name and the empty name are both refused, and each adds one
        ' message.
        Create("北")
        Create("")
        Assert.Equal({"ビュー 北 は既に登録されています", "ビュー名を入力してください"}, UI.Messages)
        Assert.Equal({"北"}, Listed())
    End Sub

    <Fact>
    Public Sub OnALayoutThePickedViewportShowsTheView()
        Create("全体")
        ' TILEMODE 0 switches to a layout, where the command asks for a viewport.
        adds.SysVar.SysVarInteger("TILEMODE") = 0
        Dim vp As New Viewport With {.CenterPoint = New Point3d(100, 100, 0)}
        Using tr As Transaction = Doc.Database.TransactionManager.StartTransaction()
            CType(tr.GetObject(Doc.Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord).AppendEntity(vp)
            tr.Commit()
        End Using
        ' The viewport is picked by feeding its handle as input.
        Input(vp.Handle.ToString() & vbLf)
        Dim before As Point2d = vp.ViewCenter
        Run(Of FrmSetView)(Sub(f)
                               f.ListBoxView.SelectedItem = "全体"
                               f.ButtonOK.PerformClick()
                           End Sub)
        ' The picked viewport becomes the active one.
        Assert.Equal(vp.Number, adds.SysVar.SysVarInteger("CVPORT"))
        Assert.Equal(New Point2d(210, 148.5), vp.ViewCenter)
        Assert.NotEqual(before, vp.ViewCenter)
    End Sub

    <Fact>
    Public Sub NoViewOrNoChoiceGivesItsMessage()
        ' With no saved view, only the message is expected and no callback is needed.
        Run(Of FrmSetView)()
        Assert.Equal("ビューが登録されていません", UI.Messages.Single())
        Create("北")
        Dim stayed As Boolean
        Run(Of FrmSetView)(Sub(f)
                               f.ButtonOK.PerformClick()
                               ' OK with no selection keeps the form open and writes to the
                               ' command line rather than to UI.Messages.
                               stayed = f.Visible
                           End Sub)
        Assert.True(stayed)
        Assert.Contains("ビュー名が指定されていません", Output)
    End Sub
End Class
