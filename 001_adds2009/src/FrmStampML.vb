Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' スタンプ作成（マルチテキスト）。3 段の文字をひとつのマルチテキストにする
''' </summary>
Public Class FrmStampML

    ''' <summary>
    ''' Returns a single ID where the overridden method returns one per line.
    ''' </summary>
    Protected Overrides Function DrawTexts(ByVal Center As Point3d, ByVal Radius As Double, ByVal Lines As String()) As ObjectId()
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim blocks As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' Always written to model space, whatever space is current.
            Dim space As BlockTableRecord = tr.GetObject(blocks(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            Dim txt As New MText
            ' Takes the drawing's current defaults, such as layer and color, before its own values
            ' are set.
            txt.SetDatabaseDefaults(db)
            ' \P is the MText paragraph break, so each string becomes its own line.
            txt.Contents = String.Join("\P", Lines)
            txt.TextHeight = Radius / 3
            ' Middle-center attachment at Center centers the whole three-line block on the
            ' circle's center.
            txt.Attachment = AttachmentPoint.MiddleCenter
            txt.Location = Center
            Dim id As ObjectId = space.AppendEntity(txt)
            tr.AddNewlyCreatedDBObject(txt, True)
            tr.Commit()
            Return {id}
        End Using
    End Function

End Class
