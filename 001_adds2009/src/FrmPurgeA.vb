Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports adds

''' <summary>
''' 部材パージ。参照されていないブロック定義（レイアウト・無名・外部参照は除く）から選んで削除する
''' </summary>
Public Class FrmPurgeA

    Private Sub FrmPurgeA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim blocks As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            For Each id As ObjectId In blocks
                Dim block As BlockTableRecord = tr.GetObject(id, OpenMode.ForRead)
                ' GetBlockReferenceIds(True, False) asks for direct references only, without
                ' forcing validity; a count of zero together with the three flags being False puts
                ' the name in the list.
                If Not (block.IsLayout Or block.IsAnonymous Or block.IsFromExternalReference) AndAlso block.GetBlockReferenceIds(True, False).Count = 0 Then
                    CheckedListBoxBlocks.Items.Add(block.Name)
                End If
            Next
            tr.Commit()
        End Using
        ' With nothing to offer, the dialog shows a message and closes during Load itself.
        If CheckedListBoxBlocks.Items.Count = 0 Then
            Message.CriticalMessage("パージできるブロックはありません")
            Me.Close()
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim blocks As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' Names come from the list filled at Load and are looked up again in the block table
            ' by name before each is erased.
            For Each blockName As String In CheckedListBoxBlocks.CheckedItems
                tr.GetObject(blocks(blockName), OpenMode.ForWrite).Erase()
            Next
            tr.Commit()
        End Using
        ' The number reported is the count of checked names, read after the commit.
        Message.AcadMessage(CheckedListBoxBlocks.CheckedItems.Count & " 個のブロックを削除しました")
        Me.Close()
    End Sub

End Class
