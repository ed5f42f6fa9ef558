Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' 尺度コントロール。図面の注釈尺度から現在の尺度を選ぶ
''' </summary>
Public Class FrmAnnotationScale

    ''' <summary>
    ''' Reads the annotation scales of the active drawing on every call, so the list built at load
    ''' and the lookup on OK both see that drawing's current scales.
    ''' </summary>
    Private Function Scales() As IEnumerable(Of AnnotationScale)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Return db.ObjectContextManager.GetContextCollection("ACDB_ANNOTATIONSCALES").Cast(Of AnnotationScale)()
    End Function

    Private Sub FrmAnnotationScale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each scale As AnnotationScale In Scales()
            ListBoxScale.Items.Add(scale.Name)
        Next
        ' Selects the entry whose name equals the current annotation scale's name, so the list
        ' opens on the scale in use.
        ListBoxScale.SelectedItem = Application.DocumentManager.MdiActiveDocument.Database.Cannoscale.Name
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        ' Under Option Compare Text the name comparison ignores case; the first scale in
        ' collection order whose name matches becomes current.
        db.Cannoscale = Scales().First(Function(scale) scale.Name = CStr(ListBoxScale.SelectedItem))
        Me.Close()
    End Sub

End Class
