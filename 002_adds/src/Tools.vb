Option Compare Text
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors

''' <summary>
''' 作図と AutoCAD 操作の共通ツール。ComTools は Friend なので、フォームやコマンドはここを通して使う。
''' </summary>
Public Class Tools

#Region "AutoCAD の情報 (ComTools)"
    Public Shared Function AcadCaption() As String
        Using Com As New ComTools
            Return Com.AcadCaption()
        End Using
    End Function

    Public Shared Function AcadLocaleId() As Integer
        Using Com As New ComTools
            Return Com.AcadLocaleId()
        End Using
    End Function

    Public Shared Function AcadPath() As String
        Using Com As New ComTools
            Return Com.AcadPath()
        End Using
    End Function

    Public Shared Function AcadActiveProfileName() As String
        Using Com As New ComTools
            Return Com.AcadProfile()
        End Using
    End Function

    Public Shared Function AcadMainHWND() As Integer
        Using Com As New ComTools
            Return Com.MainHWND()
        End Using
    End Function

    Public Shared Function AcadTemplateDwgPath() As String
        Using Com As New ComTools
            Return Com.AcadTemplateDwgPath()
        End Using
    End Function

    Public Shared Function AcadPrinterStyleSheetPath() As String
        Using Com As New ComTools
            Return Com.AcadPrinterStyleSheetPath()
        End Using
    End Function

    Public Shared Property AcadQNewTemplateFile() As String
        Get
            Using Com As New ComTools
                Return Com.AcadQNewTemplateFile()
            End Using
        End Get
        Set(ByVal value As String)
            Using Com As New ComTools
                Com.SetAcadQNewTemplateFile(value)
            End Using
        End Set
    End Property

    Public Shared Sub AcadSupportPathAdd(ByVal PathName As String)
        Using Com As New ComTools
            Com.AddAcadSupportPath(PathName)
        End Using
    End Sub

    Public Shared Sub AcadHelpFilePathSet(ByVal PathName As String)
        Using Com As New ComTools
            Com.SetAcadHelpFilePath(PathName)
        End Using
    End Sub

    Public Shared Sub UpdateCommandPrompt()
        Using Com As New ComTools
            Com.UpdateCommandPrompt()
        End Using
    End Sub

    Public Shared Function SetActivePViewport(ByVal Oid As ObjectId) As Boolean
        Using Com As New ComTools
            Return Com.ActivePViewport(Oid)
        End Using
    End Function

    Public Shared Function getMLeaderStyleNames(ByRef MLeaderStyleNames As ArrayList) As Boolean
        Using Com As New ComTools
            Return Com.GetMLeaderStyles(MLeaderStyleNames)
        End Using
    End Function
#End Region

#Region "コマンドラインとファイル"
    ''' <summary>
    ''' 文字列と Enter をコマンドラインに送る（実行中のコマンドが終わってから実行される）
    ''' </summary>
    Public Shared Sub SendCommand(ByVal strCommand As String)
        Application.DocumentManager.MdiActiveDocument.SendStringToExecute(strCommand & ControlChars.Lf, True, False, False)
    End Sub

    ''' <summary>
    ''' サポート ファイル検索パスからファイル名で探し、見つかったフルパスを返す（ない場合は Nothing）
    ''' </summary>
    Public Shared Function FindFile(ByVal FileName As String) As String
        Try
            Return HostApplicationServices.Current.FindFile(Path.GetFileName(FileName), Application.DocumentManager.MdiActiveDocument.Database, FindFileHint.Default)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' パスの "\" を "/" に置き換える
    ''' </summary>
    Public Shared Function Bs2S(ByVal PathName As String) As String
        If IsNothing(PathName) Then Return Nothing
        Return PathName.Replace("\", "/")
    End Function
#End Region

#Region "空間と表示"
    ''' <summary>
    ''' レイアウトのペーパー空間にいるか（TILEMODE = 0 かつ CVPORT = 1）
    ''' </summary>
    Public Shared Function IsPaperSpace() As Boolean
        Return SysVar.SysVarInteger("TILEMODE") = 0 And SysVar.SysVarInteger("CVPORT") = 1
    End Function

    ''' <summary>
    ''' 現在の空間に非表示の図形がひとつもなければ True
    ''' </summary>
    Public Shared Function IsNotIsolated() As Boolean
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim space As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForRead)
            For Each id As ObjectId In space
                If Not CType(tr.GetObject(id, OpenMode.ForRead), Entity).Visible Then Return False
            Next
            tr.Commit()
        End Using
        Return True
    End Function
#End Region

#Region "選択"
    ''' <summary>
    ''' 画面で図形を選択する（Nothing のフィルタはすべて、キャンセルや選択なしは空の配列）
    ''' </summary>
    Public Shared Function SelectOnScreen(ByVal Filter As TypedValue(), ByVal Prompt As String) As ObjectId()
        Return SelectIds(Filter, Prompt, False)
    End Function

    ''' <summary>
    ''' 画面で図形をひとつ選択する（キャンセルは null の ObjectId）
    ''' </summary>
    Public Shared Function SelectOnScreenSingle(ByVal Filter As TypedValue(), ByVal Prompt As String) As ObjectId
        Dim ids As ObjectId() = SelectIds(Filter, Prompt, True)
        If ids.Length = 0 Then Return New ObjectId
        Return ids(0)
    End Function

    Private Shared Function SelectIds(ByVal Filter As TypedValue(), ByVal Prompt As String, ByVal SingleOnly As Boolean) As ObjectId()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim opts As New PromptSelectionOptions
        opts.MessageForAdding = ControlChars.Lf & Prompt
        opts.SingleOnly = SingleOnly
        Dim res As PromptSelectionResult
        If IsNothing(Filter) Then
            res = ed.GetSelection(opts, Nothing)
        Else
            res = ed.GetSelection(opts, New SelectionFilter(Filter))
        End If
        If res.Status <> PromptStatus.OK Then Return New ObjectId() {}
        Return res.Value.GetObjectIds()
    End Function
#End Region

#Region "グループ"
    ''' <summary>
    ''' 図形をグループにする（名前が "" なら無名グループ）
    ''' </summary>
    Public Shared Function CreateGroup(ByVal ids As ObjectId(), ByVal GroupName As String, ByVal Selectable As Boolean) As ObjectId
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim groups As DBDictionary = tr.GetObject(db.GroupDictionaryId, OpenMode.ForWrite)
            Dim grp As New Group(GroupName, Selectable)
            Dim groupId As ObjectId = groups.SetAt(If(GroupName = "", "*", GroupName), grp)
            tr.AddNewlyCreatedDBObject(grp, True)
            grp.Append(New ObjectIdCollection(ids))
            tr.Commit()
            Return groupId
        End Using
    End Function
#End Region

#Region "名前の一覧"
    Public Shared Function getLayerNames(ByRef LayerNames As ArrayList) As Boolean
        Return GetTableNames(Application.DocumentManager.MdiActiveDocument.Database.LayerTableId, LayerNames)
    End Function

    Public Shared Function getTextStyleNames(ByRef TextStyleNames As ArrayList) As Boolean
        Return GetTableNames(Application.DocumentManager.MdiActiveDocument.Database.TextStyleTableId, TextStyleNames)
    End Function

    Private Shared Function GetTableNames(ByVal TableId As ObjectId, ByRef Names As ArrayList) As Boolean
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim list As New ArrayList
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim table As SymbolTable = tr.GetObject(TableId, OpenMode.ForRead)
            For Each id As ObjectId In table
                list.Add(CType(tr.GetObject(id, OpenMode.ForRead), SymbolTableRecord).Name)
            Next
            tr.Commit()
        End Using
        If list.Count = 0 Then Return False
        Names = list
        Return True
    End Function
#End Region

#Region "スタイルの異尺度対応"
    Public Shared Function getTextStyleAnno(ByVal StyleName As String) As Boolean
        Return GetStyleAnno(StyleObjectId(Application.DocumentManager.MdiActiveDocument.Database.TextStyleTableId, StyleName))
    End Function

    Public Shared Sub SetTextStyleAnno(ByVal StyleName As String, ByVal Flag As Boolean)
        SetStyleAnno(StyleObjectId(Application.DocumentManager.MdiActiveDocument.Database.TextStyleTableId, StyleName), Flag)
    End Sub

    Public Shared Function getDimStyleAnno(ByVal StyleName As String) As Boolean
        Return GetStyleAnno(StyleObjectId(Application.DocumentManager.MdiActiveDocument.Database.DimStyleTableId, StyleName))
    End Function

    Public Shared Sub SetDimStyleAnno(ByVal StyleName As String, ByVal Flag As Boolean)
        SetStyleAnno(StyleObjectId(Application.DocumentManager.MdiActiveDocument.Database.DimStyleTableId, StyleName), Flag)
    End Sub

    Public Shared Function getMLeaderStyleAnno(ByVal StyleName As String) As Boolean
        Return GetStyleAnno(MLeaderStyleObjectId(StyleName))
    End Function

    Public Shared Sub SetMLeaderStyleAnno(ByVal StyleName As String, ByVal Flag As Boolean)
        SetStyleAnno(MLeaderStyleObjectId(StyleName), Flag)
    End Sub

    ''' <summary>
    ''' 記号表のスタイル（ない場合は null の ObjectId）
    ''' </summary>
    Private Shared Function StyleObjectId(ByVal TableId As ObjectId, ByVal StyleName As String) As ObjectId
        Using tr As Transaction = TableId.Database.TransactionManager.StartTransaction()
            Dim table As SymbolTable = tr.GetObject(TableId, OpenMode.ForRead)
            tr.Commit()
            If table.Has(StyleName) Then Return table(StyleName)
        End Using
        Return New ObjectId
    End Function

    Private Shared Function MLeaderStyleObjectId(ByVal StyleName As String) As ObjectId
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim dict As DBDictionary = tr.GetObject(db.MLeaderStyleDictionaryId, OpenMode.ForRead)
            tr.Commit()
            If dict.Contains(StyleName) Then Return dict.GetAt(StyleName)
        End Using
        Return New ObjectId
    End Function

    Private Shared Function GetStyleAnno(ByVal StyleId As ObjectId) As Boolean
        If StyleId.IsNull Then Return False
        Using tr As Transaction = StyleId.Database.TransactionManager.StartTransaction()
            Dim style As DBObject = tr.GetObject(StyleId, OpenMode.ForRead)
            tr.Commit()
            Return style.Annotative = AnnotativeStates.True
        End Using
    End Function

    Private Shared Sub SetStyleAnno(ByVal StyleId As ObjectId, ByVal Flag As Boolean)
        If StyleId.IsNull Then
            Message.ErrMessage("スタイルが見つかりません")
            Exit Sub
        End If
        Using tr As Transaction = StyleId.Database.TransactionManager.StartTransaction()
            Dim style As DBObject = tr.GetObject(StyleId, OpenMode.ForWrite)
            style.Annotative = If(Flag, AnnotativeStates.True, AnnotativeStates.False)
            tr.Commit()
        End Using
    End Sub
#End Region

#Region "作図（未実装のギャップ）"
    ' Gap to fill: the point, entity and drawing helpers below.
    Public Shared Function GetPoint(ByVal Prompt As String, ByRef Point As Point3d) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Shared Function GetPoint2(ByVal Prompt As String, ByVal BasePoint As Point3d, ByRef Point As Point3d) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Shared Function GetEntity(ByVal Oid As ObjectId) As Entity
        Throw New NotImplementedException()
    End Function

    Public Shared Sub EntDel(ByVal Oid As ObjectId)
        Throw New NotImplementedException()
    End Sub

    Public Shared Sub EntMove(ByVal Oid As ObjectId, ByVal FromPoint As Point3d, ByVal ToPoint As Point3d)
        Throw New NotImplementedException()
    End Sub

    Public Shared Sub EntRotate(ByVal Oid As ObjectId, ByVal BasePoint As Point3d, ByVal Angle As Double)
        Throw New NotImplementedException()
    End Sub

    Public Shared Function GetLayer(ByVal LayerName As String, ByVal ColorIndex As Short) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Function GetLineType(ByVal LineTypeName As String) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Function getMLeaderStyle2(ByVal StyleName As String) As MLeaderStyle
        Throw New NotImplementedException()
    End Function

    Public Shared Function CreateLine(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Function CreateCircle(ByVal Center As Point3d, ByVal Radius As Double, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Function CreatePoint(ByVal Point As Point3d, ByVal LayerName As String, ByVal EntColor As Color) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Function CreatePLine(ByVal Points As Point2dCollection, ByVal Closed As Boolean, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight, ByVal PaperSpace As Boolean) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Function CreatePLine(ByVal Points As Point2dCollection, ByVal Bulges As DoubleCollection, ByVal Closed As Boolean, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight, ByVal PaperSpace As Boolean) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Function CreateText(ByVal Point As Point3d, ByVal Text As String, ByVal Height As Double, ByVal Rotation As Double, ByVal LayerName As String, ByVal StyleName As String, ByVal VerticalMode As TextVerticalMode, ByVal HorizontalMode As TextHorizontalMode, ByVal AlignPoint As Double(), ByVal Annotative As Boolean, ByVal PaperSpace As Boolean, ByVal EntLineWeight As LineWeight) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Function CreateMLeaderJig(ByVal Text As String, ByVal StyleName As String, ByVal Rotation As Double, ByVal LayerName As String, ByVal EntColor As Color, ByVal TextColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight, ByVal Annotative As Boolean, ByVal PaperSpace As Boolean) As ObjectId
        Throw New NotImplementedException()
    End Function

    Public Shared Sub GetTriangleC(ByVal P1 As Point2d, ByVal P2 As Point2d, ByVal R1 As Double, ByVal R2 As Double, ByRef Q0 As Point2d, ByRef Q1 As Point2d)
        Throw New NotImplementedException()
    End Sub
#End Region

End Class
