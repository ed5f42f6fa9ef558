Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports adds

''' <summary>
''' 図面内を条件で変更（モデル空間）。条件（画層・色番号、空欄はすべて）に合う図形を、指定した画層・色に変える
''' </summary>
Public Class FrmSetDwg_Model

    ''' <summary>
    ''' 変更する空間
    ''' </summary>
    Protected Overridable ReadOnly Property SpaceName() As String
        Get
            ' Overriding forms return another block name; ButtonOK_Click walks only the entities
            ' of the record with this name.
            Return BlockTableRecord.ModelSpace
        End Get
    End Property

    Private Sub FrmSetDwg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim layers As ArrayList = Nothing
        ' Both lists get the same layer names, and either may also be typed.
        If Tools.getLayerNames(layers) Then
            For Each layerName As String In layers
                ComboBoxLayer.Items.Add(layerName)
                ComboBoxNewLayer.Items.Add(layerName)
            Next
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim colorNo As Integer
        Dim newColorNo As Integer
        ' A change needs at least a new layer or a new color; both filter boxes may be empty,
        ' which matches every entity in the space.
        If ComboBoxNewLayer.Text = "" And TextBoxNewColor.Text = "" Then
            Message.CriticalMessage("変更後の画層か色番号を指定してください")
            Exit Sub
        End If
        ' Or evaluates both calls, so both color boxes are always checked; an empty box passes and
        ' leaves its number at 0.
        If Not ColorNumber(TextBoxColor.Text, colorNo) Or Not ColorNumber(TextBoxNewColor.Text, newColorNo) Then
            Message.CriticalMessage("色番号は 0 から 256 の数字で指定してください")
            Exit Sub
        End If
        ' ent.Layer is assigned by name below, so the target layer is fetched or made first; the
        ' returned ID is not used.
        If ComboBoxNewLayer.Text <> "" Then Tools.GetLayer(ComboBoxNewLayer.Text, 7)

        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim count As Integer = 0
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim blocks As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim space As BlockTableRecord = tr.GetObject(blocks(SpaceName), OpenMode.ForRead)
            For Each id As ObjectId In space
                Dim ent As Entity = tr.GetObject(id, OpenMode.ForRead)
                ' Option Compare Text makes the layer comparison ignore case. Filter color 256
                ' matches entities colored ByLayer and 0 those colored ByBlock.
                If (ComboBoxLayer.Text = "" OrElse ent.Layer = ComboBoxLayer.Text) And (TextBoxColor.Text = "" OrElse ent.ColorIndex = colorNo) Then
                    ' Only matching entities are upgraded to write; the rest stay read-only.
                    ent.UpgradeOpen()
                    If ComboBoxNewLayer.Text <> "" Then ent.Layer = ComboBoxNewLayer.Text
                    If TextBoxNewColor.Text <> "" Then ent.ColorIndex = newColorNo
                    ' Counted as changed even when its layer and color already had the new values.
                    count += 1
                End If
            Next
            tr.Commit()
        End Using
        Message.AcadMessage(count & " 個のオブジェクトを変更しました")
        Me.Close()
    End Sub

    ''' <summary>
    ''' 色番号（0 から 256）を読む。空欄は指定なしで True
    ''' </summary>
    Private Function ColorNumber(ByVal Text As String, ByRef Number As Integer) As Boolean
        If Text = "" Then Return True
        ' E.g. '7' gives True with 7, while '257' or 'red' give False.
        Return Integer.TryParse(Text, Number) AndAlso Number >= 0 AndAlso Number <= 256
    End Function

End Class
