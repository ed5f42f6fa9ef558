Option Compare Text
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' 選択したブロック参照の数の集計
''' </summary>
Module INumber

    Friend Sub AddsINumber()
        ' Only INSERT entities, that is block references, can be selected; WriteCounts then groups
        ' them by block name.
        Dim filter() As TypedValue = {New TypedValue(DxfCode.Start, "INSERT")}
        Dim ids As ObjectId() = adds.Tools.SelectOnScreen(filter, "集計するブロックを選択: ")
        If ids.Length = 0 Then
            adds.Message.AcadMessage("ブロックが選択されませんでした")
            Exit Sub
        End If
        ' Same output as the whole-drawing count, but limited to the selection.
        DbCount.WriteCounts(ids)
    End Sub

End Module
