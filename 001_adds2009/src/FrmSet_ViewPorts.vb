Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports adds

''' <summary>
''' ビューポート設定（レイアウトのみ）。ビューポートごと（5 つまで）にフリーズする画層を選ぶ
''' </summary>
Public Class FrmSet_ViewPorts

    Private Sub FrmSet_ViewPorts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        ' The list is replaced on each load; its index i matches list box entry i and
        ' FrozenLayers(i).
        Module1.ViewPorts = New ArrayList
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim blocks As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim space As BlockTableRecord = tr.GetObject(blocks(BlockTableRecord.PaperSpace), OpenMode.ForRead)
            For Each id As ObjectId In space
                ' At most the first five viewports met in paper space are kept; And evaluates both
                ' sides, so every entity is still opened.
                If TypeOf tr.GetObject(id, OpenMode.ForRead) Is Viewport And Module1.ViewPorts.Count < 5 Then Module1.ViewPorts.Add(id)
            Next
            Dim layers As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForRead)
            For Each id As ObjectId In layers
                ' Every layer in the drawing is listed in layer table order; these same names
                ' drive both loading and applying the checks.
                CheckedListBoxLayers.Items.Add(CType(tr.GetObject(id, OpenMode.ForRead), LayerTableRecord).Name)
            Next
            ' ビューポートごとに、いまフリーズしている画層
            For i As Integer = 0 To Module1.ViewPorts.Count - 1
                Dim vp As Viewport = tr.GetObject(Module1.ViewPorts(i), OpenMode.ForRead)
                ListBoxViewPorts.Items.Add("ビューポート " & vp.Number)
                ' Stores, for viewport i, the names of listed layers already frozen in it, each
                ' tested through the layer's ID.
                FrozenLayers(i) = CheckedListBoxLayers.Items.Cast(Of String)().Where(Function(name) vp.IsLayerFrozenInViewport(layers(name))).ToArray()
            Next
            tr.Commit()
        End Using
        ' Module1.blnViewPorts records whether any viewport was found.
        Module1.blnViewPorts = Module1.ViewPorts.Count > 0
        If Not Module1.blnViewPorts Then
            Message.CriticalMessage("このレイアウトにはビューポートがありません")
            Me.Close()
            Exit Sub
        End If
        ' -1 keeps the SelectedIndexChanged handler from saving checks on this first selection;
        ' setting index 0 then fires it to show viewport 0's checks.
        Module1.intViewPortNo = -1
        ListBoxViewPorts.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' 選んでいたビューポートのチェックを覚えて、新しく選んだビューポートのチェックを表示する
    ''' </summary>
    Private Sub ListBoxViewPorts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxViewPorts.SelectedIndexChanged
        ' The checks on screen are saved into the slot of the viewport being left before the next
        ' one's are shown, so switching back and forth keeps edits.
        If Module1.intViewPortNo >= 0 Then FrozenLayers(Module1.intViewPortNo) = CheckedLayers()
        Module1.intViewPortNo = ListBoxViewPorts.SelectedIndex
        For i As Integer = 0 To CheckedListBoxLayers.Items.Count - 1
            ' A layer is checked exactly when its name is in the stored array of the newly
            ' selected viewport.
            CheckedListBoxLayers.SetItemChecked(i, FrozenLayers(Module1.intViewPortNo).Contains(CheckedListBoxLayers.Items(i)))
        Next
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The handler saves only on switching, so the checks of the viewport still shown must be
        ' saved here.
        FrozenLayers(Module1.intViewPortNo) = CheckedLayers()
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim layers As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForRead)
            For i As Integer = 0 To Module1.ViewPorts.Count - 1
                Dim vp As Viewport = tr.GetObject(Module1.ViewPorts(i), OpenMode.ForWrite)
                Dim frozen As String() = FrozenLayers(i)
                ' Each listed layer is frozen or thawed in every viewport by its stored array, so
                ' unchecking a frozen layer thaws it; e.g. with A and B listed and only A stored,
                ' A is frozen and B thawed.
                vp.FreezeLayersInViewport(CheckedListBoxLayers.Items.Cast(Of String)().Where(Function(name) frozen.Contains(name)).Select(Function(name) layers(name)).GetEnumerator())
                vp.ThawLayersInViewport(CheckedListBoxLayers.Items.Cast(Of String)().Where(Function(name) Not frozen.Contains(name)).Select(Function(name) layers(name)).GetEnumerator())
            Next
            tr.Commit()
        End Using
        Me.Close()
    End Sub

    Private Function CheckedLayers() As String()
        ' CheckedItems comes back in list order, as does the array stored per viewport.
        Return CheckedListBoxLayers.CheckedItems.Cast(Of String)().ToArray()
    End Function

    ''' <summary>
    ''' ビューポート（0 から 4 番目）でフリーズする画層名（Module1.strVFLyrName1 ～ 5）
    ''' </summary>
    Private Property FrozenLayers(ByVal Index As Integer) As String()
        Get
            ' Index 4 and any value outside 0 to 3 use strVFLyrName5; with at most five viewports,
            ' indices run from 0 to 4.
            Select Case Index
                Case 0 : Return Module1.strVFLyrName1
                Case 1 : Return Module1.strVFLyrName2
                Case 2 : Return Module1.strVFLyrName3
                Case 3 : Return Module1.strVFLyrName4
                Case Else : Return Module1.strVFLyrName5
            End Select
        End Get
        Set(ByVal value As String())
            Select Case Index
                Case 0 : Module1.strVFLyrName1 = value
                Case 1 : Module1.strVFLyrName2 = value
                Case 2 : Module1.strVFLyrName3 = value
                Case 3 : Module1.strVFLyrName4 = value
                Case Else : Module1.strVFLyrName5 = value
            End Select
        End Set
    End Property

End Class
