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
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim names As New ArrayList
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim viewTbl As ViewTable = tr.GetObject(db.ViewTableId, OpenMode.ForRead)
            For Each id As ObjectId In viewTbl
                names.Add(CType(tr.GetObject(id, OpenMode.ForRead), ViewTableRecord).Name)
            Next
            tr.Commit()
        End Using
        If names.Count = 0 Then Return False
        ViewNames = names
        Return True
    End Function

    ''' <summary>
    ''' 名前のビューを現在のビューにする
    ''' </summary>
    Friend Function SetView(ByVal ViewName As String) As Boolean
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            Dim viewTbl As ViewTable = tr.GetObject(doc.Database.ViewTableId, OpenMode.ForRead)
            If Not viewTbl.Has(ViewName) Then Return False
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
            If viewTbl.Has(ViewName) Then Return False
            Dim view As ViewTableRecord = doc.Editor.GetCurrentView()
            view.Name = ViewName
            viewTbl.Add(view)
            tr.AddNewlyCreatedDBObject(view, True)
            tr.Commit()
        End Using
        Return True
    End Function

End Module
