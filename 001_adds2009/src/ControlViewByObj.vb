' Lets the user show or hide the model-space entities of the active drawing, one entity category
' at a time. ReadDwg scans model space and sorts each entity's ObjectId into one of the list
' fields by its exact runtime type name. It then writes each list's count into its checkbox label
' and enables only the boxes that have entities. Group checkboxes copy their Checked state down to
' their children, and each leaf change sets the Visible flag of that category's entities. Until
' ReadDwg has run, every list is empty and toggling does nothing; Option Compare Text makes the
' type-name Select Case case-insensitive.
Option Compare Text
Imports System
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ColorIndex
Public Class ControlViewByObj
    ''' <summary>
    ''' These lists hold ObjectIds rather than opened entities, so they outlive the transaction that
    ''' filled them. ReadDwg fills them and CheckBox_CheckedChanged reads them.
    ''' </summary>
    Dim PlineList As New ArrayList
    Dim SPLineList As New ArrayList
    Dim LineList As New ArrayList
    Dim ArcList As New ArrayList
    Dim PointList As New ArrayList
    Dim EllipseList As New ArrayList
    Dim BlockList As New ArrayList
    Dim CircleList As New ArrayList
    Dim DimList As New ArrayList
    Dim TextList As New ArrayList
    Dim MTextList As New ArrayList
    Dim MlineList As New ArrayList
    Dim TableList As New ArrayList
    Dim RegionList As New ArrayList
    Dim HatchList As New ArrayList
    Dim LeaderList As New ArrayList
    ''' <summary>
    ''' Gets every model-space object whose type name matches none of the Case strings in ReadDwg.
    ''' </summary>
    Dim OthersList As New ArrayList

    ''' <summary>
    ''' Checked only raises CheckedChanged when the value actually changes, so the cascade reaches
    ''' just the children that differ; each changed child then cascades further or hides/shows its
    ''' own entities.
    ''' </summary>
    Private Sub CheckBoxAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAll.CheckedChanged
        CheckBoxEnts.Checked = CheckBoxAll.Checked
        CheckBoxOthers.Checked = CheckBoxAll.Checked
    End Sub

    ''' <summary>
    ''' Covers the three sub-groups plus the single-type boxes; the Others box is driven only by
    ''' CheckBoxAll.
    ''' </summary>
    Private Sub CheckBoxEnts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEnts.CheckedChanged
        CheckBoxLines.Checked = CheckBoxEnts.Checked
        CheckBoxArcs.Checked = CheckBoxEnts.Checked
        CheckBoxPoint.Checked = CheckBoxEnts.Checked
        CheckBoxAno.Checked = CheckBoxEnts.Checked
        CheckBoxHatch.Checked = CheckBoxEnts.Checked
        CheckBoxRegion.Checked = CheckBoxEnts.Checked
        CheckBoxTable.Checked = CheckBoxEnts.Checked
        CheckBoxBlock.Checked = CheckBoxEnts.Checked
    End Sub

    ''' <summary>
    ''' A box is updated even when it is disabled, because Enabled blocks only user clicks; an empty
    ''' list then makes its handler do nothing.
    ''' </summary>
    Private Sub CheckBoxLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLines.CheckedChanged
        CheckBoxLine.Checked = CheckBoxLines.Checked
        CheckBoxSPLine.Checked = CheckBoxLines.Checked
        CheckBoxPline.Checked = CheckBoxLines.Checked
        CheckBoxMline.Checked = CheckBoxLines.Checked
    End Sub

    Private Sub CheckBoxArcs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxArcs.CheckedChanged
        CheckBoxEllipse.Checked = CheckBoxArcs.Checked
        CheckBoxCircle.Checked = CheckBoxArcs.Checked
        CheckBoxArc.Checked = CheckBoxArcs.Checked
    End Sub

    Private Sub CheckBoxAno_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAno.CheckedChanged
        CheckBoxLeader.Checked = CheckBoxAno.Checked
        CheckBoxDim.Checked = CheckBoxAno.Checked
        CheckBoxText.Checked = CheckBoxAno.Checked
        CheckBoxMText.Checked = CheckBoxAno.Checked
    End Sub

    Private Sub ButtonForInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonForInit.Click
        'CADシステムの情報を読み込み、チェックボックスをセットする
        ReadDwg()
    End Sub

    ''' <summary>
    ''' Labels a leaf box with its entity count, or disables it when the list is empty. Example:
    ''' "Line" with 3 ids becomes "Line (3)", and a rescan with 5 ids cuts at the first space back
    ''' to "Line" and gives "Line (5)". With an empty list the text is left as it is.
    ''' </summary>
    Private Sub CheckThisDrawing(ByVal pLst As System.Collections.ArrayList, ByRef CheckBox As System.Windows.Forms.CheckBox)
        If pLst.Count > 0 Then
            CheckBox.Enabled = True
            ' InStr is 1-based, so Mid from 1 with length pos-1 keeps exactly the text before the
            ' first space.
            If InStr(CheckBox.Text, " ", CompareMethod.Text) > 0 Then
                CheckBox.Text = Mid(CheckBox.Text, 1, InStr(CheckBox.Text, " ", CompareMethod.Text) - 1)
            End If
            CheckBox.Text = CheckBox.Text & " (" & pLst.Count.ToString & ")"
        Else
            CheckBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A change to a group box ends up calling this once for each leaf whose value changes, so each
    ''' leaf gets its own lock, transaction and redraw.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles CheckBoxPline.CheckedChanged, CheckBoxSPLine.CheckedChanged, CheckBoxLine.CheckedChanged, _
              CheckBoxArc.CheckedChanged, CheckBoxPoint.CheckedChanged, CheckBoxEllipse.CheckedChanged, CheckBoxBlock.CheckedChanged, _
              CheckBoxCircle.CheckedChanged, CheckBoxDim.CheckedChanged, CheckBoxText.CheckedChanged, CheckBoxMText.CheckedChanged, _
              CheckBoxMline.CheckedChanged, CheckBoxTable.CheckedChanged, CheckBoxRegion.CheckedChanged, CheckBoxHatch.CheckedChanged, _
              CheckBoxLeader.CheckedChanged, CheckBoxOthers.CheckedChanged
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        ' The event comes from the form rather than from a command, so the document must be locked
        ' before entities are opened for write; the lock is released in Finally.
        Dim acLckDoc As DocumentLock = acDoc.LockDocument()
        Dim acCurDb As Database = acDoc.Database
        Dim acTrans As Transaction
        Dim acTransMgr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = acCurDb.TransactionManager
        acTrans = acTransMgr.StartTransaction
        Try
            ' Every sender listed in Handles matches one branch, so myList is always assigned
            ' here.
            Dim myList As ArrayList = Nothing
            If sender Is CheckBoxPline Then
                myList = PlineList
            ElseIf sender Is CheckBoxSPLine Then
                myList = SPLineList
            ElseIf sender Is CheckBoxLine Then
                myList = LineList
            ElseIf sender Is CheckBoxArc Then
                myList = ArcList
            ElseIf sender Is CheckBoxPoint Then
                myList = PointList
            ElseIf sender Is CheckBoxEllipse Then
                myList = EllipseList
            ElseIf sender Is CheckBoxBlock Then
                myList = BlockList
            ElseIf sender Is CheckBoxCircle Then
                myList = CircleList
            ElseIf sender Is CheckBoxDim Then
                myList = DimList
            ElseIf sender Is CheckBoxText Then
                myList = TextList
            ElseIf sender Is CheckBoxMText Then
                myList = MTextList
            ElseIf sender Is CheckBoxMline Then
                myList = MlineList
            ElseIf sender Is CheckBoxTable Then
                myList = TableList
            ElseIf sender Is CheckBoxRegion Then
                myList = RegionList
            ElseIf sender Is CheckBoxHatch Then
                myList = HatchList
            ElseIf sender Is CheckBoxLeader Then
                myList = LeaderList
            ElseIf sender Is CheckBoxOthers Then
                myList = OthersList
            End If
            ' With an empty list nothing is committed; the transaction is only disposed in
            ' Finally, which discards it.
            If myList.Count > 0 Then
                Dim id As ObjectId
                Try
                    Dim myCheckBox As System.Windows.Forms.CheckBox = CType(sender, System.Windows.Forms.CheckBox)
                    For Each id In myList
                        ' Opening with openErased False throws if an id is no longer valid, for
                        ' example after the entity was erased since the last scan.
                        Dim ent As Autodesk.AutoCAD.DatabaseServices.Entity = acTransMgr.GetObject(id, OpenMode.ForWrite, False, False)
                        If myCheckBox.Checked Then
                            ent.Visible = True
                        Else
                            ent.Visible = False
                        End If
                    Next
                Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    ButtonForInit_Click(Me, e)
                End Try
                acTrans.Commit()
                ' Redraws the editor so the Visible changes appear at once, then refreshes the
                ' AppPane instance.
                Application.UpdateScreen()
                AppPane.GetInstance.Refresh()
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Any other AutoCAD failure rolls back every visibility change made in this call.
            acTrans.Abort()
        Finally
            acTrans.Dispose()
            acLckDoc.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Reads only, so no document lock is taken; it can run both from the button and from inside
    ''' CheckBox_CheckedChanged's recovery path.
    ''' </summary>
    Friend Sub ReadDwg()
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acTrans As Transaction

        Dim acTransMgr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = acCurDb.TransactionManager
        acTrans = acTransMgr.StartTransaction
        Try
            ' Clearing first stops a rescan from adding duplicate ids to lists left over from the
            ' previous scan.
            PlineList.Clear()
            SPLineList.Clear()
            LineList.Clear()
            ArcList.Clear()
            PointList.Clear()
            EllipseList.Clear()
            BlockList.Clear()
            CircleList.Clear()
            DimList.Clear()
            TextList.Clear()
            MTextList.Clear()
            MlineList.Clear()
            TableList.Clear()
            RegionList.Clear()
            HatchList.Clear()
            LeaderList.Clear()
            OthersList.Clear()
            Dim acBlkTbl As BlockTable = acTransMgr.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            ' Only model space is scanned; entities in paper-space layouts or inside block
            ' definitions are never listed.
            Dim acBlkTblRec As BlockTableRecord = acTransMgr.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead, False)
            Dim dbObj As DBObject
            For Each acObjId As ObjectId In acBlkTblRec
                dbObj = acTransMgr.GetObject(acObjId, OpenMode.ForRead, False, False)
                ' The comparison uses the exact runtime type name, so a type derived from a listed
                ' class but with its own name lands in OthersList.
                Select Case dbObj.GetType.ToString
                    Case "Autodesk.AutoCAD.DatabaseServices.Dimension", "Autodesk.AutoCAD.DatabaseServices.AlignedDimension", "Autodesk.AutoCAD.DatabaseServices.ArcDimension", _
                            "Autodesk.AutoCAD.DatabaseServices.DiametricDimension", "Autodesk.AutoCAD.DatabaseServices.Point3AngularDimension", _
                            "Autodesk.AutoCAD.DatabaseServices.OrdinateDimension", "Autodesk.AutoCAD.DatabaseServices.RadialDimension", _
                            "Autodesk.AutoCAD.DatabaseServices.RadialDimensionLarge", "Autodesk.AutoCAD.DatabaseServices.RotatedDimension"
                        DimList.Add(acObjId)
                        ' Continue For skips nothing extra here; the other cases reach Next the
                        ' same way by leaving the Select.
                        Continue For
                    Case "Autodesk.AutoCAD.DatabaseServices.Polyline2d", "Autodesk.AutoCAD.DatabaseServices.Polyline3d", "Autodesk.AutoCAD.DatabaseServices.Polyline"
                        PlineList.Add(acObjId)
                        Continue For
                    Case "Autodesk.AutoCAD.DatabaseServices.Line"
                        LineList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Arc"
                        ArcList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Circle"
                        CircleList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Ellipse"
                        EllipseList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.DBPoint"
                        PointList.Add(acObjId)
                    ' BlockReference and MInsertBlock both go to BlockList, so one checkbox
                    ' controls both kinds of insert.
                    Case "Autodesk.AutoCAD.DatabaseServices.BlockReference"
                        BlockList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Spline"
                        SPLineList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Mline"
                        MlineList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.DBText"
                        TextList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Leader"
                        LeaderList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.MText"
                        MTextList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Hatch"
                        HatchList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Region"
                        RegionList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.Table"
                        TableList.Add(acObjId)
                    Case "Autodesk.AutoCAD.DatabaseServices.MInsertBlock"
                        BlockList.Add(acObjId)
                    Case Else
                        OthersList.Add(acObjId)
                End Select
            Next
            ' Leaf boxes must be updated first, because the group boxes below derive their Enabled
            ' state from them.
            CheckThisDrawing(PlineList, CheckBoxPline)
            CheckThisDrawing(SPLineList, CheckBoxSPLine)
            CheckThisDrawing(LineList, CheckBoxLine)
            CheckThisDrawing(ArcList, CheckBoxArc)
            CheckThisDrawing(PointList, CheckBoxPoint)
            CheckThisDrawing(EllipseList, CheckBoxEllipse)
            CheckThisDrawing(BlockList, CheckBoxBlock)
            CheckThisDrawing(CircleList, CheckBoxCircle)
            CheckThisDrawing(DimList, CheckBoxDim)
            CheckThisDrawing(TextList, CheckBoxText)
            CheckThisDrawing(MTextList, CheckBoxMText)
            CheckThisDrawing(MlineList, CheckBoxMline)
            CheckThisDrawing(TableList, CheckBoxTable)
            CheckThisDrawing(RegionList, CheckBoxRegion)
            CheckThisDrawing(HatchList, CheckBoxHatch)
            CheckThisDrawing(LeaderList, CheckBoxLeader)
            CheckThisDrawing(OthersList, CheckBoxOthers)
            ' A group is enabled when at least one of its children has entities. Example: a
            ' drawing with only circles enables Arcs, disables Lines and Ano, and through Arcs
            ' enables Ents and All.
            CheckBoxLines.Enabled = CheckBoxPline.Enabled Or CheckBoxSPLine.Enabled Or CheckBoxMline.Enabled Or CheckBoxLine.Enabled
            CheckBoxArcs.Enabled = CheckBoxArc.Enabled Or CheckBoxCircle.Enabled Or CheckBoxEllipse.Enabled
            CheckBoxAno.Enabled = CheckBoxMText.Enabled Or CheckBoxText.Enabled Or CheckBoxDim.Enabled Or CheckBoxLeader.Enabled
            ' This depends on the Lines, Arcs and Ano values set just above, so these lines must
            ' keep their order.
            CheckBoxEnts.Enabled = CheckBoxLines.Enabled Or CheckBoxArcs.Enabled Or CheckBoxPoint.Enabled Or _
                                    CheckBoxAno.Enabled Or CheckBoxHatch.Enabled Or CheckBoxRegion.Enabled Or CheckBoxTable.Enabled Or CheckBoxBlock.Enabled
            CheckBoxAll.Enabled = CheckBoxEnts.Enabled Or CheckBoxOthers.Enabled
            acTrans.Commit()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            acTrans.Abort()
        Finally
            acTrans.Dispose()
        End Try
    End Sub
End Class
