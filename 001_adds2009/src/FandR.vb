Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

''' <summary>
''' 現在の空間の文字の検索・置換
''' </summary>
Module FandR

    ''' <summary>
    ''' 文字 : 文字とマルチテキスト / 相当する文字 : それに寸法・マルチ引出線・属性の文字
    ''' </summary>
    Friend Enum EntityTypes
        文字
        相当する文字
    End Enum

    ''' <summary>
    ''' 検索する文字列と置換後の文字列を聞いて置換し、変わったオブジェクトの数を返す（キャンセルや失敗は -1）
    ''' </summary>
    Friend Function ReplaceText(Optional ByVal Types As EntityTypes = EntityTypes.文字) As Long
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim findRes As PromptResult = doc.Editor.GetString(ControlChars.Lf & "検索する文字列: ")
        ' An empty search string is refused together with a cancel, because String.Replace throws
        ' when the old value is empty.
        If findRes.Status <> PromptStatus.OK OrElse findRes.StringResult = "" Then Return -1
        Dim replaceRes As PromptResult = doc.Editor.GetString(ControlChars.Lf & "置換後の文字列: ")
        ' Only a cancel stops here; an empty replacement is allowed and removes every match.
        If replaceRes.Status <> PromptStatus.OK Then Return -1
        Dim findText As String = findRes.StringResult
        Dim newText As String = replaceRes.StringResult

        Dim count As Long = 0
        ' Only entities lying directly in the current space are examined; text inside block
        ' definitions is not, apart from attribute values of references in this space.
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            Dim space As BlockTableRecord = tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForRead)
            For Each id As ObjectId In space
                ' Every entity is opened for write, whether or not it holds text.
                Dim ent As Entity = tr.GetObject(id, OpenMode.ForWrite)
                Dim changed As Boolean = False
                ' DBText and MText are handled for either Types value; dimensions, leaders and
                ' attributes only for 相当する文字.
                If TypeOf ent Is DBText Then
                    ' TextString is a property passed ByRef, so VB writes the value back to it
                    ' when Replace returns.
                    changed = Replace(CType(ent, DBText).TextString, findText, newText)
                ElseIf TypeOf ent Is MText Then
                    changed = Replace(CType(ent, MText).Contents, findText, newText)
                ElseIf Types = EntityTypes.相当する文字 Then
                    If TypeOf ent Is Dimension Then
                        ' DimensionText holds only the override text, so a dimension that shows
                        ' its measured value without override text has nothing to match.
                        changed = Replace(CType(ent, Dimension).DimensionText, findText, newText)
                    ElseIf TypeOf ent Is MLeader Then
                        Dim leaderText As MText = CType(ent, MLeader).MText
                        changed = Replace(leaderText.Contents, findText, newText)
                        ' The edited MText is assigned back to the leader, and only when a match
                        ' was found.
                        If changed Then CType(ent, MLeader).MText = leaderText
                    ElseIf TypeOf ent Is BlockReference Then
                        For Each attId As ObjectId In CType(ent, BlockReference).AttributeCollection
                            ' Or rather than OrElse, with Replace on the left, keeps every
                            ' attribute processed after one has changed; the reference still adds
                            ' 1 however many of its attributes changed.
                            changed = Replace(CType(tr.GetObject(attId, OpenMode.ForWrite), AttributeReference).TextString, findText, newText) Or changed
                        Next
                    End If
                End If
                ' count counts objects, not matches: one MText holding the search text three times
                ' adds 1.
                If changed Then count += 1
            Next
            tr.Commit()
        End Using
        Return count
    End Function

    ''' <summary>
    ''' 文字列の中の検索文字列を置き換え、変わったら True
    ''' </summary>
    Private Function Replace(ByRef Text As String, ByVal FindText As String, ByVal NewText As String) As Boolean
        ' Contains and Replace compare ordinally, so matching is case-sensitive despite Option
        ' Compare Text: searching 'abc' leaves 'ABC' alone.
        If Not Text.Contains(FindText) Then Return False
        Text = Text.Replace(FindText, NewText)
        Return True
    End Function

End Module
