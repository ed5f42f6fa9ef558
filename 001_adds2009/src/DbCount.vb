Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' 図面のブロック数集計（モデル空間とすべてのレイアウトのブロック参照）
''' </summary>
Module DbCount

    Friend Sub AddsDbcount()
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        ' Gathers the entities placed directly in model space and in each paper space layout;
        ' contents of block definitions are not gathered, so references nested inside other blocks
        ' are not counted.
        Dim ids As New List(Of ObjectId)
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim blocks As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            For Each blockId As ObjectId In blocks
                Dim block As BlockTableRecord = tr.GetObject(blockId, OpenMode.ForRead)
                If block.IsLayout Then
                    For Each id As ObjectId In block
                        ids.Add(id)
                    Next
                End If
            Next
            tr.Commit()
        End Using
        WriteCounts(ids)
    End Sub

    ''' <summary>
    ''' 図形のうちブロック参照を名前のあるブロックごとに数え、名前順に「名前 : 数」と合計をコマンドラインに書く
    ''' </summary>
    Friend Sub WriteCounts(ByVal ids As IEnumerable(Of ObjectId))
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        ' Keys sort ignoring case, so 'arrow' is listed before 'Bolt', where a case-sensitive
        ' ordinal sort would put 'Bolt' first.
        Dim counts As New SortedDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            For Each id As ObjectId In ids
                ' TryCast yields Nothing for anything that is not a block reference, so lines,
                ' text and the like are passed over.
                Dim ref As BlockReference = TryCast(tr.GetObject(id, OpenMode.ForRead), BlockReference)
                If IsNothing(ref) Then Continue For
                Dim block As BlockTableRecord = tr.GetObject(ref.BlockTableRecord, OpenMode.ForRead)
                ' References whose definition is anonymous appear neither on a line of their own
                ' nor in the total.
                If block.IsAnonymous Then Continue For
                If counts.ContainsKey(block.Name) Then
                    counts(block.Name) += 1
                Else
                    counts(block.Name) = 1
                End If
            Next
            tr.Commit()
        End Using
        ' When no named block reference was found, only this message is written and there is no
        ' total line.
        If counts.Count = 0 Then
            adds.Message.AcadMessage("ブロックの参照はありません")
            Exit Sub
        End If
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        For Each pair As KeyValuePair(Of String, Integer) In counts
            ' Each line reads like 'Bolt : 3'; the total after the loop is the sum of the counts,
            ' e.g. Bolt 3 and Nut 2 give 合計 : 5.
            ed.WriteMessage(ControlChars.Lf & pair.Key & " : " & pair.Value)
        Next
        ed.WriteMessage(ControlChars.Lf & "合計 : " & counts.Values.Sum() & ControlChars.Lf)
    End Sub

End Module
