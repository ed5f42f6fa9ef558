Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' 図面の名前の付いたビュー
''' </summary>
Module Views

    ''' <summary>
    ''' ビュー名の一覧（ビューがなければ False）
    ''' </summary>
    Friend Function getViewNames(ByRef ViewNames As ArrayList) As Boolean
        ' Delegates to Tools.GetTableNames on the view table of the active drawing.
        Return adds.Tools.GetTableNames(Application.DocumentManager.MdiActiveDocument.Database.ViewTableId, ViewNames)
    End Function

    ''' <summary>
    ''' 名前のビューを現在のビューにする
    ''' </summary>
    Friend Function SetView(ByVal ViewName As String) As Boolean
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            Dim viewTbl As ViewTable = tr.GetObject(doc.Database.ViewTableId, OpenMode.ForRead)
            ' Returning inside Using disposes the read-only transaction uncommitted; nothing had
            ' been changed.
            If Not viewTbl.Has(ViewName) Then Return False
            ' The stored view is applied to the editor within the same transaction.
            doc.Editor.SetCurrentView(tr.GetObject(viewTbl(ViewName), OpenMode.ForRead))
            tr.Commit()
        End Using
        Return True
    End Function

    ''' <summary>
    ''' 現在のビューを名前を付けて保存する（その名前のビューがあれば False）
    ''' </summary>
    Friend Function CreateView(ByVal ViewName As String) As Boolean
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            Dim viewTbl As ViewTable = tr.GetObject(doc.Database.ViewTableId, OpenMode.ForWrite)
            ' An existing name returns False before anything is added, and the transaction ends
            ' uncommitted.
            If viewTbl.Has(ViewName) Then Return False
            ' GetCurrentView returns a new record describing the current view, not yet in the
            ' database, so it can be named and added.
            Dim view As ViewTableRecord = doc.Editor.GetCurrentView()
            view.Name = ViewName
            viewTbl.Add(view)
            ' The new record must be registered with the transaction to be saved by the commit.
            tr.AddNewlyCreatedDBObject(view, True)
            tr.Commit()
        End Using
        Return True
    End Function

End Module
