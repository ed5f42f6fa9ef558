Option Compare Text
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' 選択した文字・マルチテキスト・寸法・マルチ引出線を、図面の DIMANNO に合わせて異尺度対応にする（0 なら解除する）
''' </summary>
Module ChangeAnno

    Friend Sub AddsChangeAnno()
        ' DxfCode.Start with a comma-separated list matches any of the four entity types, so no
        ' other kind of object can be picked.
        Dim filter() As TypedValue = {New TypedValue(DxfCode.Start, "TEXT,MTEXT,DIMENSION,MULTILEADER")}
        Dim ids As ObjectId() = adds.Tools.SelectOnScreen(filter, "異尺度対応を変更するオブジェクトを選択: ")
        If ids.Length = 0 Then
            adds.Message.AcadMessage("オブジェクトが選択されませんでした")
            Exit Sub
        End If
        ' Only a DIMANNO of exactly 1 turns annotative on; any other value, 0 included, turns it
        ' off for every selected object.
        Dim anno As Boolean = adds.SysVar.SysVarInteger("DIMANNO") = 1
        ' All IDs come from one selection, so the first ID's database serves the whole
        ' transaction.
        Using tr As Transaction = ids(0).Database.TransactionManager.StartTransaction()
            For Each id As ObjectId In ids
                tr.GetObject(id, OpenMode.ForWrite).Annotative = If(anno, AnnotativeStates.True, AnnotativeStates.False)
            Next
            tr.Commit()
        End Using
        ' The number reported is the size of the selection, whether or not an object's state was
        ' already the one set.
        adds.Message.AcadMessage(ids.Length & " 個のオブジェクトを" & If(anno, "異尺度対応", "非異尺度対応") & "にしました")
    End Sub

End Module
