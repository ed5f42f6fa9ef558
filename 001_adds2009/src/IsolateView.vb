Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' 図形の隔離表示・非表示・全表示（現在の空間の図形の Visible を切り替える）
''' </summary>
Module IsolateView

    ''' <summary>
    ''' 選択した図形だけを表示し、現在の空間のほかの図形を非表示にする
    ''' </summary>
    Friend Function AddsIsolateObjects() As Boolean
        Dim ids As ObjectId() = adds.Tools.SelectOnScreen(Nothing, "隔離表示するオブジェクトを選択: ")
        If ids.Length = 0 Then Return False
        ' Targets every entity of the current space not in the selection; the selected ones are
        ' left as they are.
        SetVisible(Function(id) Not ids.Contains(id), False)
        Return True
    End Function

    ''' <summary>
    ''' 選択した図形を非表示にする
    ''' </summary>
    Friend Function AddsHideObjects() As Boolean
        Dim ids As ObjectId() = adds.Tools.SelectOnScreen(Nothing, "非表示にするオブジェクトを選択: ")
        ' Both selection commands return False on an empty selection, so callers can tell that
        ' nothing was changed.
        If ids.Length = 0 Then Return False
        SetVisible(Function(id) ids.Contains(id), False)
        Return True
    End Function

    ''' <summary>
    ''' 現在の空間の非表示の図形をすべて表示する（非表示の図形がなくても True）
    ''' </summary>
    Friend Function AddsUnIsolateObjects() As Boolean
        ' Every entity is a target, so every hidden one in the current space is shown again;
        ' hidden entities in other spaces stay hidden.
        SetVisible(Function(id) True, True)
        Return True
    End Function

    ''' <summary>
    ''' 現在の空間の図形のうち対象の表示を変える
    ''' </summary>
    Private Sub SetVisible(ByVal Target As Func(Of ObjectId, Boolean), ByVal Visible As Boolean)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim space As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForRead)
            For Each id As ObjectId In space
                Dim ent As Entity = tr.GetObject(id, OpenMode.ForRead)
                ' Entities already in the wanted state are skipped and stay read-only, so only
                ' real changes are written.
                If Target(id) And ent.Visible <> Visible Then
                    ent.UpgradeOpen()
                    ent.Visible = Visible
                End If
            Next
            tr.Commit()
        End Using
    End Sub

End Module
