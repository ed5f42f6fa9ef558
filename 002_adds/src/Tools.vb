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
    ''' <summary>
    ''' Each member of this region makes a new ComTools in a Using block for one call, so it is
    ''' disposed as soon as the value is back and no ComTools instance lives between calls.
    ''' </summary>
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

    ''' <summary>
    ''' The getter and the setter each create and dispose their own ComTools, so a Set followed by a
    ''' Get uses two separate instances.
    ''' </summary>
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

    ''' <summary>
    ''' MLeaderStyleNames is ByRef and goes straight to GetMLeaderStyles, so that call may replace
    ''' the caller's list; the Boolean is its result.
    ''' </summary>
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
        ' The line feed plays the role of Enter, and with echoCommand False the text is not
        ' echoed; because the string is queued, the caller's code after SendCommand runs before
        ' the command itself.
        Application.DocumentManager.MdiActiveDocument.SendStringToExecute(strCommand & ControlChars.Lf, True, False, False)
    End Sub

    ''' <summary>
    ''' サポート ファイル検索パスからファイル名で探し、見つかったフルパスを返す（ない場合は Nothing）
    ''' </summary>
    Public Shared Function FindFile(ByVal FileName As String) As String
        Try
            ' Only the file-name part is searched, so any folder is dropped: "C:\work\a.lin" is
            ' looked up as "a.lin". FindFile raises an AutoCAD runtime exception when nothing is
            ' found, which becomes Nothing; other exception types are not caught.
            Return HostApplicationServices.Current.FindFile(Path.GetFileName(FileName), Application.DocumentManager.MdiActiveDocument.Database, FindFileHint.Default)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' パスの "\" を "/" に置き換える
    ''' </summary>
    Public Shared Function Bs2S(ByVal PathName As String) As String
        ' Nothing is returned as is rather than failing on Replace; "C:\acad\sup" becomes
        ' "C:/acad/sup".
        If IsNothing(PathName) Then Return Nothing
        Return PathName.Replace("\", "/")
    End Function
#End Region

#Region "空間と表示"
    ''' <summary>
    ''' レイアウトのペーパー空間にいるか（TILEMODE = 0 かつ CVPORT = 1）
    ''' </summary>
    Public Shared Function IsPaperSpace() As Boolean
        ' And evaluates both operands, so both variables are always read. On a layout with a
        ' model-space viewport active (CVPORT 2 or more) this returns False, as it does in the
        ' Model tab (TILEMODE 1).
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
                ' The first entity with Visible False returns False; leaving the Using there skips
                ' Commit and ends the read-only transaction by disposal, which loses nothing. An
                ' empty space returns True.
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
        ' Only SingleOnly differs from SelectOnScreenSingle: here the user can keep adding objects
        ' until Enter.
        Return SelectIds(Filter, Prompt, False)
    End Function

    ''' <summary>
    ''' 画面で図形をひとつ選択する（キャンセルは null の ObjectId）
    ''' </summary>
    Public Shared Function SelectOnScreenSingle(ByVal Filter As TypedValue(), ByVal Prompt As String) As ObjectId
        Dim ids As ObjectId() = SelectIds(Filter, Prompt, True)
        ' Cancel or an empty pick arrive as a zero-length array and become the null ObjectId.
        ' SingleOnly allows one selection step, and a window in that step can catch several
        ' objects; only the first id is kept.
        If ids.Length = 0 Then Return New ObjectId
        Return ids(0)
    End Function

    Private Shared Function SelectIds(ByVal Filter As TypedValue(), ByVal Prompt As String, ByVal SingleOnly As Boolean) As ObjectId()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim opts As New PromptSelectionOptions
        opts.MessageForAdding = ControlChars.Lf & Prompt
        opts.SingleOnly = SingleOnly
        Dim res As PromptSelectionResult
        ' Without a filter every object type can be picked; otherwise the DXF pairs form one
        ' SelectionFilter, e.g. {New TypedValue(0, "LINE")} lets only lines be picked.
        If IsNothing(Filter) Then
            res = ed.GetSelection(opts, Nothing)
        Else
            res = ed.GetSelection(opts, New SelectionFilter(Filter))
        End If
        ' Any status but OK (cancel, error, nothing selected) gives a zero-length array, never
        ' Nothing, so callers can test Length.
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
            ' Nothing also compares equal to "" in Visual Basic; both store the group under the
            ' key "*", which makes the dictionary generate a unique anonymous name, so repeated
            ' unnamed groups do not collide.
            Dim groupId As ObjectId = groups.SetAt(If(GroupName = "", "*", GroupName), grp)
            ' The group joins the dictionary and the transaction before Append, so it already has
            ' an ObjectId when the entities are linked to it.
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

    ''' <summary>
    ''' Collects the Name of every record in the table's iteration order, within one transaction of
    ''' the active drawing.
    ''' </summary>
    Public Shared Function GetTableNames(ByVal TableId As ObjectId, ByRef Names As ArrayList) As Boolean
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim list As New ArrayList
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim table As SymbolTable = tr.GetObject(TableId, OpenMode.ForRead)
            For Each id As ObjectId In table
                list.Add(CType(tr.GetObject(id, OpenMode.ForRead), SymbolTableRecord).Name)
            Next
            tr.Commit()
        End Using
        ' For an empty table Names stays as it was; otherwise Names is replaced by the new
        ' ArrayList, so a list the caller passed in is swapped, not filled.
        If list.Count = 0 Then Return False
        Names = list
        Return True
    End Function
#End Region

#Region "スタイルの異尺度対応"
    ''' <summary>
    ''' The six style members map a name to an ObjectId (StyleObjectId for the text and dimension
    ''' style tables, MLeaderStyleObjectId for the multileader style dictionary) and pass it to
    ''' GetStyleAnno or SetStyleAnno; an unknown name reads as False, and setting it shows an error
    ''' instead of throwing.
    ''' </summary>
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
        ' Works on any symbol table, which is why GetLineType also uses it, and takes the
        ' transaction from TableId's own database. Has and the indexer match names ignoring case,
        ' as AutoCAD symbol tables do, so "standard" finds "Standard".
        Using tr As Transaction = TableId.Database.TransactionManager.StartTransaction()
            Dim table As SymbolTable = tr.GetObject(TableId, OpenMode.ForRead)
            tr.Commit()
            If table.Has(StyleName) Then Return table(StyleName)
        End Using
        Return New ObjectId
    End Function

    ''' <summary>
    ''' Multileader styles live in a dictionary rather than a symbol table, hence this separate
    ''' lookup by key; an unknown key gives the null ObjectId.
    ''' </summary>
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
        ' A null id, meaning the style was not found, gives False without opening anything.
        If StyleId.IsNull Then Return False
        Using tr As Transaction = StyleId.Database.TransactionManager.StartTransaction()
            Dim style As DBObject = tr.GetObject(StyleId, OpenMode.ForRead)
            tr.Commit()
            ' Only AnnotativeStates.True counts, so False and NotApplicable both give False.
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
            ' Flag only ever maps to True or False; NotApplicable is never written.
            style.Annotative = If(Flag, AnnotativeStates.True, AnnotativeStates.False)
            tr.Commit()
        End Using
    End Sub
#End Region

#Region "点と図形の取得"
    ''' <summary>
    ''' 点を指示する（Enter やキャンセルは False）
    ''' </summary>
    Public Shared Function GetPoint(ByVal Prompt As String, ByRef Point As Point3d) As Boolean
        Dim opts As New PromptPointOptions(ControlChars.Lf & Prompt & ": ")
        ' AllowNone makes Enter return PromptStatus.None instead of re-prompting, and AcquirePoint
        ' treats that like a cancel.
        opts.AllowNone = True
        Return AcquirePoint(opts, Point)
    End Function

    ''' <summary>
    ''' 基点からの点を指示する（Enter やキャンセルは False）
    ''' </summary>
    Public Shared Function GetPoint2(ByVal Prompt As String, ByVal BasePoint As Point3d, ByRef Point As Point3d) As Boolean
        Dim opts As New PromptPointOptions(ControlChars.Lf & Prompt & ": ")
        opts.AllowNone = True
        ' UseBasePoint draws a rubber-band line from BasePoint to the cursor; the point returned
        ' is still an absolute coordinate, not an offset from BasePoint.
        opts.UseBasePoint = True
        opts.BasePoint = BasePoint
        Return AcquirePoint(opts, Point)
    End Function

    Private Shared Function AcquirePoint(ByVal opts As PromptPointOptions, ByRef Point As Point3d) As Boolean
        ' Shared by GetPoint and GetPoint2; res.Value is in the current UCS and is passed on
        ' unconverted.
        Dim res As PromptPointResult = Application.DocumentManager.MdiActiveDocument.Editor.GetPoint(opts)
        ' On failure Point keeps its old value, so the caller must check the result before using
        ' it.
        If res.Status <> PromptStatus.OK Then Return False
        Point = res.Value
        Return True
    End Function

    Public Shared Function GetEntity(ByVal Oid As ObjectId) As Entity
        Using tr As Transaction = Oid.Database.TransactionManager.StartTransaction()
            ' The implicit cast to Entity throws InvalidCastException when Oid names a non-entity
            ' object such as a layer.
            Dim ent As Entity = tr.GetObject(Oid, OpenMode.ForRead)
            tr.Commit()
            Return ent
        End Using
    End Function

    ''' <summary>
    ''' マルチ引出線スタイル（ない場合は Nothing）
    ''' </summary>
    Public Shared Function getMLeaderStyle2(ByVal StyleName As String) As MLeaderStyle
        Dim styleId As ObjectId = MLeaderStyleObjectId(StyleName)
        If styleId.IsNull Then Return Nothing
        Using tr As Transaction = styleId.Database.TransactionManager.StartTransaction()
            Dim style As MLeaderStyle = tr.GetObject(styleId, OpenMode.ForRead)
            tr.Commit()
            Return style
        End Using
    End Function

    ''' <summary>
    ''' 画層（ない場合はその色で作る）
    ''' </summary>
    Public Shared Function GetLayer(ByVal LayerName As String, ByVal ColorIndex As Short) As ObjectId
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' The table is upgraded to write only when the layer must be made, so an existing
            ' layer comes back as it is and its colour is not changed to ColorIndex.
            Dim layers As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForRead)
            Dim layerId As ObjectId
            If layers.Has(LayerName) Then
                layerId = layers(LayerName)
            Else
                layers.UpgradeOpen()
                Dim layer As New LayerTableRecord
                layer.Name = LayerName
                layer.Color = Color.FromColorIndex(ColorMethod.ByAci, ColorIndex)
                layerId = layers.Add(layer)
                ' Add assigns the id and AddNewlyCreatedDBObject ties the record to the
                ' transaction, so it is kept only on Commit.
                tr.AddNewlyCreatedDBObject(layer, True)
            End If
            tr.Commit()
            Return layerId
        End Using
    End Function

    ''' <summary>
    ''' 線種（図面にない場合は null の ObjectId）
    ''' </summary>
    Public Shared Function GetLineType(ByVal LineTypeName As String) As ObjectId
        ' Only linetypes already loaded in the drawing are found; nothing is loaded from a .lin
        ' file.
        Return StyleObjectId(Application.DocumentManager.MdiActiveDocument.Database.LinetypeTableId, LineTypeName)
    End Function
#End Region

#Region "図形の編集"
    Public Shared Sub EntDel(ByVal Oid As ObjectId)
        Using tr As Transaction = Oid.Database.TransactionManager.StartTransaction()
            ' Erase marks the object erased inside this transaction; it takes effect when Commit
            ' runs.
            tr.GetObject(Oid, OpenMode.ForWrite).Erase()
            tr.Commit()
        End Using
    End Sub

    Public Shared Sub EntMove(ByVal Oid As ObjectId, ByVal FromPoint As Point3d, ByVal ToPoint As Point3d)
        ' The displacement is ToPoint minus FromPoint: from (1,1,0) to (11,6,0) moves the entity
        ' by (10,5,0), wherever it lies.
        Transform(Oid, Matrix3d.Displacement(ToPoint - FromPoint))
    End Sub

    ''' <summary>
    ''' 基点を中心に回転する（角度はラジアン）
    ''' </summary>
    Public Shared Sub EntRotate(ByVal Oid As ObjectId, ByVal BasePoint As Point3d, ByVal Angle As Double)
        ' The axis is world Z through BasePoint, so a positive Angle turns counter-clockwise seen
        ' from +Z; Math.PI / 2 is a quarter turn.
        Transform(Oid, Matrix3d.Rotation(Angle, Vector3d.ZAxis, BasePoint))
    End Sub

    Private Shared Sub Transform(ByVal Oid As ObjectId, ByVal Mat As Matrix3d)
        Using tr As Transaction = Oid.Database.TransactionManager.StartTransaction()
            Dim ent As Entity = tr.GetObject(Oid, OpenMode.ForWrite)
            ent.TransformBy(Mat)
            tr.Commit()
        End Using
    End Sub
#End Region

#Region "作図"
    ''' <summary>
    ''' CreateLine, CreateCircle and CreatePoint build the entity in memory and hand it to
    ''' AppendEntity, always into model space since they pass PaperSpace False.
    ''' </summary>
    Public Shared Function CreateLine(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight) As ObjectId
        Return AppendEntity(New Line(StartPoint, EndPoint), LayerName, EntColor, LineTypeName, LineTypeScale, EntLineWeight, False)
    End Function

    Public Shared Function CreateCircle(ByVal Center As Point3d, ByVal Radius As Double, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight) As ObjectId
        Return AppendEntity(New Circle(Center, Vector3d.ZAxis, Radius), LayerName, EntColor, LineTypeName, LineTypeScale, EntLineWeight, False)
    End Function

    Public Shared Function CreatePoint(ByVal Point As Point3d, ByVal LayerName As String, ByVal EntColor As Color) As ObjectId
        ' A point keeps the drawing's linetype, with scale 1.0 and ByLayer lineweight; only layer
        ' and colour can be chosen.
        Return AppendEntity(New DBPoint(Point), LayerName, EntColor, "", 1.0, LineWeight.ByLayer, False)
    End Function

    Public Shared Function CreatePLine(ByVal Points As Point2dCollection, ByVal Closed As Boolean, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight, ByVal PaperSpace As Boolean) As ObjectId
        ' The empty DoubleCollection makes every segment straight, since a missing bulge counts as
        ' 0.
        Return CreatePLine(Points, New DoubleCollection, Closed, LayerName, EntColor, LineTypeName, LineTypeScale, EntLineWeight, PaperSpace)
    End Function

    ''' <summary>
    ''' ポリラインを作図する（ふくらみは各頂点から始まる線分のもの、足りない分は 0）
    ''' </summary>
    Public Shared Function CreatePLine(ByVal Points As Point2dCollection, ByVal Bulges As DoubleCollection, ByVal Closed As Boolean, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight, ByVal PaperSpace As Boolean) As ObjectId
        Dim pl As New Polyline
        For i As Integer = 0 To Points.Count - 1
            ' Vertices are added in order with start and end width 0. Bulges(i) bends the segment
            ' from vertex i to the next, 0 straight and 1 a half circle, so three points with
            ' Bulges {0, 1} give a straight then a semicircular segment.
            pl.AddVertexAt(i, Points(i), If(i < Bulges.Count, Bulges(i), 0), 0, 0)
        Next
        ' When Closed, a last segment joins the final vertex to the first, bent by the bulge at
        ' the final index if Bulges has one.
        pl.Closed = Closed
        Return AppendEntity(pl, LayerName, EntColor, LineTypeName, LineTypeScale, EntLineWeight, PaperSpace)
    End Function

    ''' <summary>
    ''' 文字を記入する（高さ 0 は文字スタイルの高さ、それも 0 なら TEXTSIZE。左下以外の位置合わせは AlignPoint に合わせる）
    ''' </summary>
    Public Shared Function CreateText(ByVal Point As Point3d, ByVal Text As String, ByVal Height As Double, ByVal Rotation As Double, ByVal LayerName As String, ByVal StyleName As String, ByVal VerticalMode As TextVerticalMode, ByVal HorizontalMode As TextHorizontalMode, ByVal AlignPoint As Double(), ByVal Annotative As Boolean, ByVal PaperSpace As Boolean, ByVal EntLineWeight As LineWeight) As ObjectId
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim txt As New DBText
        ' Defaults are set here, before the style and height are looked up, so TextStyleId starts
        ' as the drawing's current text style; AppendEntity is later passed SetDefaults False so
        ' these choices are not reset.
        txt.SetDatabaseDefaults(db)
        If Len(StyleName) > 0 Then
            Dim styleId As ObjectId = StyleObjectId(db.TextStyleTableId, StyleName)
            If Not styleId.IsNull Then txt.TextStyleId = styleId
        End If
        If Height = 0 Then
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                ' For example a style with height 0 and TEXTSIZE 2.5 gives 2.5, while a style with
                ' height 3 gives 3 whatever TEXTSIZE is.
                Height = CType(tr.GetObject(txt.TextStyleId, OpenMode.ForRead), TextStyleTableRecord).TextSize
                tr.Commit()
            End Using
            If Height = 0 Then Height = SysVar.SysVarDouble("TEXTSIZE")
        End If
        txt.TextString = Text
        txt.Height = Height
        txt.Rotation = Rotation
        txt.Position = Point
        txt.HorizontalMode = HorizontalMode
        txt.VerticalMode = VerticalMode
        ' Or evaluates both sides; left/baseline text is placed by Position alone, while the other
        ' justifications also need AlignmentPoint.
        If HorizontalMode <> TextHorizontalMode.TextLeft Or VerticalMode <> TextVerticalMode.TextBase Then
            If IsNothing(AlignPoint) Then
                txt.AlignmentPoint = Point
            Else
                ' AlignPoint must hold at least three values, X, Y and Z; a shorter array throws
                ' IndexOutOfRangeException.
                txt.AlignmentPoint = New Point3d(AlignPoint(0), AlignPoint(1), AlignPoint(2))
            End If
        End If
        If Annotative Then txt.Annotative = AnnotativeStates.True
        ' EntColor Nothing leaves the colour set by SetDatabaseDefaults above, and "" leaves the
        ' linetype; text always gets linetype scale 1.0.
        Return AppendEntity(txt, LayerName, Nothing, "", 1.0, EntLineWeight, PaperSpace, False)
    End Function

    ''' <summary>
    ''' 引出線をドラッグで作図する（点ごとに頂点を追加し、Enter か [終了] で確定。2 点に満たない場合やキャンセルは null の ObjectId）
    ''' </summary>
    Public Shared Function CreateMLeaderJig(ByVal Text As String, ByVal StyleName As String, ByVal Rotation As Double, ByVal LayerName As String, ByVal EntColor As Color, ByVal TextColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight, ByVal Annotative As Boolean, ByVal PaperSpace As Boolean) As ObjectId
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim jig As New MLeaderJig(Text, StyleName, Rotation, LayerName, EntColor, TextColor, LineTypeName, LineTypeScale, EntLineWeight, Annotative)
        Do
            ' Each OK is a picked point that the jig adds as a vertex before dragging starts
            ' again; Enter (None) or a keyword ends the loop, and any other status, such as
            ' cancel, returns without adding anything.
            Dim res As PromptResult = ed.Drag(jig)
            If res.Status = PromptStatus.OK Then
                jig.AddVertex()
            ElseIf res.Status = PromptStatus.None Or res.Status = PromptStatus.Keyword Then
                Exit Do
            Else
                Return New ObjectId
            End If
        Loop
        If jig.Points.Count < 2 Then Return New ObjectId
        ' LayerName "" and EntColor Nothing, with SetDefaults False, keep the layer and colour the
        ' jig gave the entity; LineTypeName reaches it only through the jig constructor.
        Return AppendEntity(jig.GetEntity(), "", Nothing, "", LineTypeScale, EntLineWeight, PaperSpace, False)
    End Function

    ''' <summary>
    ''' 図形を現在の図面のモデル空間（PaperSpace なら ペーパー空間）に追加する。"" や Nothing の属性は図面の既定のまま
    ''' </summary>
    Private Shared Function AppendEntity(ByVal Ent As Entity, ByVal LayerName As String, ByVal EntColor As Color, ByVal LineTypeName As String, ByVal LineTypeScale As Double, ByVal EntLineWeight As LineWeight, ByVal PaperSpace As Boolean, Optional ByVal SetDefaults As Boolean = True) As ObjectId
        ' Opens the block table for read and only the target space for write. With SetDefaults the
        ' entity first takes the drawing's current layer, colour, linetype and the like, then each
        ' given argument overrides them; LinetypeScale and LineWeight are always assigned.
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim blocks As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' PaperSpace selects the *Paper_Space block, which belongs to the current paper-space
            ' layout.
            Dim space As BlockTableRecord = tr.GetObject(blocks(If(PaperSpace, BlockTableRecord.PaperSpace, BlockTableRecord.ModelSpace)), OpenMode.ForWrite)
            If SetDefaults Then Ent.SetDatabaseDefaults(db)
            ' Len of Nothing is 0, so Nothing and "" both keep the default; a layer or linetype
            ' name not present in the drawing throws when assigned.
            If Len(LayerName) > 0 Then Ent.Layer = LayerName
            If Not IsNothing(EntColor) Then Ent.Color = EntColor
            If Len(LineTypeName) > 0 Then Ent.Linetype = LineTypeName
            Ent.LinetypeScale = LineTypeScale
            Ent.LineWeight = EntLineWeight
            Dim id As ObjectId = space.AppendEntity(Ent)
            ' AppendEntity gives the entity its ObjectId; AddNewlyCreatedDBObject ties it to the
            ' transaction, so it is kept on Commit and dropped if an exception comes first.
            tr.AddNewlyCreatedDBObject(Ent, True)
            tr.Commit()
            Return id
        End Using
    End Function

    ''' <summary>
    ''' P1 を中心とする半径 R1 の円と P2 を中心とする半径 R2 の円の交点 Q0, Q1
    ''' </summary>
    Public Shared Sub GetTriangleC(ByVal P1 As Point2d, ByVal P2 As Point2d, ByVal R1 As Double, ByVal R2 As Double, ByRef Q0 As Point2d, ByRef Q1 As Point2d)
        ' a is the distance from P1 along P1→P2 to the midpoint of the common chord, h is half
        ' that chord, and Q0 and Q1 lie h to the left and right of P1→P2. For example P1 (0,0), P2
        ' (6,0), R1 = R2 = 5 give d 6, a 3, h 4, Q0 (3,4), Q1 (3,-4).
        Dim d As Double = P1.GetDistanceTo(P2)
        Dim a As Double = (R1 ^ 2 - R2 ^ 2 + d ^ 2) / (2 * d)
        ' Max(…, 0) keeps Sqrt from giving NaN when the circles do not meet: h becomes 0 and both
        ' points fall on line P1P2 at distance a. Equal centres (d = 0) make ux and uy 0/0, so
        ' both points come out NaN.
        Dim h As Double = Math.Sqrt(Math.Max(R1 ^ 2 - a ^ 2, 0))
        Dim ux As Double = (P2.X - P1.X) / d, uy As Double = (P2.Y - P1.Y) / d
        Q0 = New Point2d(P1.X + a * ux - h * uy, P1.Y + a * uy + h * ux)
        Q1 = New Point2d(P1.X + a * ux + h * uy, P1.Y + a * uy - h * ux)
    End Sub
#End Region


End Class
