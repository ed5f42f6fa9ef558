Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports adds

''' <summary>
''' 画層変更。画層を選ぶか入力し（ない画層は作る）、選択した図形をその画層に移す
''' </summary>
Public Class FrmLayerChange

    Private Sub FrmLayerChange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim layers As ArrayList = Nothing
        ' The list is filled only when Tools.getLayerNames returns True; the text starts as the
        ' current layer from CLAYER either way.
        If Tools.getLayerNames(layers) Then
            For Each layerName As String In layers
                ComboBoxLayer.Items.Add(layerName)
            Next
        End If
        ComboBoxLayer.Text = SysVar.SysVarString("CLAYER")
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The name may be typed as well as picked, so a layer not yet in the list can be given.
        Dim layerName As String = ComboBoxLayer.Text.Trim()
        If layerName = "" Then
            Message.CriticalMessage("画層名を入力してください")
            Exit Sub
        End If
        ' 図形を選ぶ間はダイアログを隠す
        Me.Hide()
        ' A Nothing filter lets objects of any type be selected.
        Dim ids As ObjectId() = Tools.SelectOnScreen(Nothing, "画層 " & layerName & " に移すオブジェクトを選択: ")
        If ids.Length > 0 Then
            ' Tools.GetLayer is called only after a non-empty selection, so cancelling or picking
            ' nothing never reaches it.
            Dim layerId As ObjectId = Tools.GetLayer(layerName, 7)
            Using tr As Transaction = layerId.Database.TransactionManager.StartTransaction()
                For Each id As ObjectId In ids
                    ' Setting LayerId moves each entity by ID, with no lookup of the layer by
                    ' name.
                    CType(tr.GetObject(id, OpenMode.ForWrite), Entity).LayerId = layerId
                Next
                tr.Commit()
            End Using
            Message.AcadMessage(ids.Length & " 個のオブジェクトを画層 " & layerName & " に移しました")
        End If
        ' The dialog closes whether or not anything was selected; with an empty selection no
        ' message is shown.
        Me.Close()
    End Sub

End Class
