Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' 図面内を条件で変更（現在のレイアウトのペーパー空間）
''' </summary>
Public Class FrmSetDwg_Layout

    Protected Overrides ReadOnly Property SpaceName() As String
        Get
            ' FrmSetDwg_Model's OK handler looks this name up in the block table, so only paper
            ' space entities are changed.
            Return BlockTableRecord.PaperSpace
        End Get
    End Property

End Class
