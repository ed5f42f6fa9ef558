Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports adds2009

''' <summary>The dialogs that change the drawing by condition, toolbars, viewport layers, the annotation scale, layers and unused blocks.</summary>
Public Class DialogTests
    Inherits AcadTest

    ''' <summary>
    ''' Creates the layer with colour 7 if needed and returns its id. It is used both to make layers
    ''' and to look up their ids.
    ''' </summary>
    Private Function Layer(name As String) As ObjectId
        Return adds.Tools.GetLayer(name, 7)
    End Function

    <Fact>
    Public Sub ChangeByConditionInModelSpaceAndOnTheLayout()
        Layer("壁")
        ' The red line meets the colour condition. The other line keeps colour 256 (by layer) on
        ' the wall layer, so it must be left alone.
        Dim match As ObjectId = AddLine(0, 0, 1, 0), other As ObjectId = AddLine(0, 1, 1, 1)
        Entity(Of Line)(match).ColorIndex = 1
        Entity(Of Line)(other).Layer = "壁"
        Run(Of FrmSetDwg_Model)(Sub(f)
                                    ' Condition colour 1. The target layer does not exist yet, so
                                    ' the dialog has to create it.
                                    f.TextBoxColor.Text = "1"
                                    f.ComboBoxNewLayer.Text = "新"
                                    f.TextBoxNewColor.Text = "3"
                                    f.ButtonOK.PerformClick()
                                End Sub)
        Assert.Equal(("新", 3), (Entity(Of Line)(match).Layer, Entity(Of Line)(match).ColorIndex))
        ' The line that fails the condition keeps both its layer and colour 256.
        Assert.Equal(("壁", 256), (Entity(Of Line)(other).Layer, Entity(Of Line)(other).ColorIndex))
        Assert.Contains("1 個のオブジェクトを変更しました", Output)
        Run(Of FrmSetDwg_Layout)(Sub(f)
                                     ' The layout version, given the model-space line's layer,
                                     ' changes nothing: the reported count is 0 and the colour
                                     ' stays 256.
                                     f.ComboBoxLayer.Text = "壁"
                                     f.TextBoxNewColor.Text = "5"
                                     f.ButtonOK.PerformClick()
                                 End Sub)
        Assert.Equal(256, Entity(Of Line)(other).ColorIndex)
        Assert.Contains("0 個のオブジェクトを変更しました", Output)
    End Sub

    <Fact>
    Public Sub ChangeByConditionNeedsAChangeAndColourNumbers()
        Dim line As ObjectId = AddLine(0, 0, 1, 0)
        Run(Of FrmSetDwg_Model)(Sub(f)
                                    ' Three refusals in turn: no new layer or colour given, 257
                                    ' above the 0–256 range, and a non-numeric colour. The line
                                    ' keeps colour 256 throughout.
                                    f.ButtonOK.PerformClick()
                                    f.TextBoxNewColor.Text = "257"
                                    f.ButtonOK.PerformClick()
                                    f.TextBoxNewColor.Text = "赤"
                                    f.ButtonOK.PerformClick()
                                End Sub)
        Assert.Equal({"変更後の画層か色番号を指定してください", "色番号は 0 から 256 の数字で指定してください", "色番号は 0 から 256 の数字で指定してください"}, UI.Messages)
        Assert.Equal(256, Entity(Of Line)(line).ColorIndex)
    End Sub

    <Fact>
    Public Sub LayerToolbarsAreShownAsTicked()
        ' Before the ADDLAYERS menu group is loaded, the dialog only reports that it is missing.
        Module1.CheckAddMenu(False)
        Run(Of FrmSetlyrTB)()
        Assert.Equal("メニュー グループ ADDLAYERS が読み込まれていません", UI.Messages.Single())
        App.MenuGroups.Load(IO.Path.Combine(Install(), "UserDataCache", "AddLayers.CUI"))
        Dim toolbar As Autodesk.AutoCAD.Interop.AcadToolbar = App.MenuGroups.Item("ADDLAYERS").Toolbars.Item("Add_Layers")
        ' Opens the dialog and records the first toolbar's name and tick as shown on opening, then
        ' sets the tick and presses OK. The recorded tick therefore shows the state left by the
        ' previous call.
        Dim tick = Function(ticked As Boolean) As Object()
                       Dim listed As Object() = Nothing
                       Run(Of FrmSetlyrTB)(Sub(f)
                                               listed = {f.CheckedListBoxToolbars.Items(0), f.CheckedListBoxToolbars.GetItemChecked(0)}
                                               f.CheckedListBoxToolbars.SetItemChecked(0, ticked)
                                               f.ButtonOK.PerformClick()
                                           End Sub)
                       Return listed
                   End Function
        ' The toolbar starts visible, so it is listed ticked. Unticking hides it, and the next
        ' opening lists it unticked.
        Assert.Equal(New Object() {"Add_Layers", True}, tick(False))
        Assert.False(toolbar.Visible)
        Assert.Equal(New Object() {"Add_Layers", False}, tick(True))
        Assert.True(toolbar.Visible)
    End Sub

    <Fact>
    Public Sub ViewportLayersAreFrozenInEachViewportAlone()
        ' TILEMODE 0 makes a layout current, so the viewports below go into paper space.
        adds.SysVar.SysVarInteger("TILEMODE") = 0
        Run(Of FrmSet_ViewPorts)()
        Assert.Equal("このレイアウトにはビューポートがありません", UI.Messages.Single())
        Dim wall As ObjectId = Layer("壁"), zero As ObjectId = Layer("0")
        Dim vp1 As New Viewport, vp2 As New Viewport
        Using tr As Transaction = Doc.Database.TransactionManager.StartTransaction()
            Dim space As BlockTableRecord = tr.GetObject(Doc.Database.CurrentSpaceId, OpenMode.ForWrite)
            space.AppendEntity(vp1) : space.AppendEntity(vp2)
            tr.Commit()
        End Using
        ' The second viewport has layer 0 frozen before the dialog opens, so its list must come up
        ' with 0 ticked.
        vp2.FreezeLayersInViewport(New List(Of ObjectId) From {zero}.GetEnumerator())
        Run(Of FrmSet_ViewPorts)(Sub(f)
                                     ' Ticking 壁 with the first viewport selected and then
                                     ' switching to the second checks two things: the layer list
                                     ' reloads for each viewport, and the first viewport's tick is
                                     ' kept for OK.
                                     Assert.Equal({"ビューポート 2", "ビューポート 3"}, f.ListBoxViewPorts.Items.Cast(Of String)())
                                     f.CheckedListBoxLayers.SetItemChecked(f.CheckedListBoxLayers.Items.IndexOf("壁"), True)
                                     f.ListBoxViewPorts.SelectedIndex = 1
                                     Assert.Equal({"0"}, f.CheckedListBoxLayers.CheckedItems.Cast(Of String)())
                                     f.CheckedListBoxLayers.SetItemChecked(f.CheckedListBoxLayers.Items.IndexOf("0"), False)
                                     f.ButtonOK.PerformClick()
                                 End Sub)
        ' Each viewport gets only its own ticks. The first freezes 壁 alone, and the second ends
        ' with nothing frozen after 0 was unticked.
        Assert.Equal({True, False}, {vp1.IsLayerFrozenInViewport(wall), vp1.IsLayerFrozenInViewport(zero)})
        Assert.Equal({False, False}, {vp2.IsLayerFrozenInViewport(wall), vp2.IsLayerFrozenInViewport(zero)})
    End Sub

    <Fact>
    Public Sub ChosenAnnotationScaleBecomesCurrent()
        adds.SysVar.SysVarString("CANNOSCALE") = "1:100"
        Dim shown As Object = Nothing
        Run(Of FrmAnnotationScale)(Sub(f)
                                       ' The list opens on the current scale, 1:100.
                                       shown = f.ListBoxScale.SelectedItem
                                       f.ListBoxScale.SelectedItem = "1:50"
                                       f.ButtonOK.PerformClick()
                                   End Sub)
        Assert.Equal("1:100", shown)
        Assert.Equal("1:50", adds.SysVar.SysVarString("CANNOSCALE"))
        ' 1:50 gives CANNOSCALEVALUE = 1 / 50 = 0.02, checked to 12 places.
        Assert.Equal(0.02, adds.SysVar.SysVarDouble("CANNOSCALEVALUE"), 12)
    End Sub

    <Fact>
    Public Sub PickedObjectsMoveToTheLayer()
        Dim a As ObjectId = AddLine(0, 0, 1, 0), b As ObjectId = AddLine(0, 1, 1, 1)
        Input(a.GetObject(OpenMode.ForRead).Handle.ToString() & vbLf & vbLf)
        Run(Of FrmLayerChange)(Sub(f)
                                   ' The empty layer name is refused with one message. The second
                                   ' OK then moves only the picked a, so b stays on layer 0.
                                   f.ComboBoxLayer.Text = ""
                                   f.ButtonOK.PerformClick()
                                   f.ComboBoxLayer.Text = "足場"
                                   f.ButtonOK.PerformClick()
                               End Sub)
        Assert.Equal("画層名を入力してください", UI.Messages.Single())
        Assert.Equal(("足場", "0"), (Entity(Of Line)(a).Layer, Entity(Of Line)(b).Layer))
    End Sub

    <Fact>
    Public Sub UnreferencedBlocksArePurged()
        Run(Of FrmPurgeA)()
        ' A drawing with no user blocks has nothing to purge.
        Assert.Equal("パージできるブロックはありません", UI.Messages.Single())
        Dim blocks As BlockTable = Doc.Database.BlockTableId.GetObject(OpenMode.ForWrite)
        Dim used As ObjectId = blocks.Add(New BlockTableRecord With {.Name = "使用"})
        ' Only unreferenced named blocks are listed. 使用 has a reference and *U1 is anonymous, so
        ' both are left out.
        For Each name As String In {"未使用1", "未使用2", "*U1"}
            blocks.Add(New BlockTableRecord With {.Name = name})
        Next
        Add(New BlockReference(Point3d.Origin, used))
        Dim listed As String() = Nothing
        Run(Of FrmPurgeA)(Sub(f)
                              listed = f.CheckedListBoxBlocks.Items.Cast(Of String)().ToArray()
                              ' Ticking just the first entry purges 未使用1. 未使用2 and the referenced
                              ' block remain, and a count of 1 is reported.
                              f.CheckedListBoxBlocks.SetItemChecked(0, True)
                              f.ButtonOK.PerformClick()
                          End Sub)
        Assert.Equal({"未使用1", "未使用2"}, listed)
        Assert.Equal({False, True, True}, {"未使用1", "未使用2", "使用"}.Select(Function(n) blocks.Has(n)))
        Assert.Contains("1 個のブロックを削除しました", Output)
    End Sub
End Class
