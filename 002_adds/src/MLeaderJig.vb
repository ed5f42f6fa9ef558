' Lets the user drag out a multileader carrying fixed text, one point at a time. The constructor
' builds an MLeader with MText content and applies the optional style, layer, colour, linetype,
' lineweight and annotative settings, then opens one leader cluster. While dragging, Sampler
' chooses its prompt from how many points are stored, and Update moves the leader line's last
' vertex and the text to the cursor. Points and LeaderLineIndex grow only through AddVertex, so
' the prompt sequence advances only when the caller calls it after each accepted drag.
Option Compare Text
Option Explicit On
Option Strict On
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Runtime
Imports System.Math
Imports Autodesk.AutoCAD.GraphicsSystem
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Public Class MLeaderJig
    Inherits EntityJig

    ''' <summary>
    ''' Points accepted through AddVertex; the first is the arrowhead, and the count drives the
    ''' prompts in Sampler.
    ''' </summary>
    Public Points As Point3dCollection
    ''' <summary>
    ''' Latest cursor point read by Sampler and consumed by Update and AddVertex.
    ''' </summary>
    Private TempPoint As Point3d
    Private LText As String
    Private LeaderIndex As Integer
    ''' <summary>
    ''' Stays -1 until the first AddVertex creates the leader line.
    ''' </summary>
    Private LeaderLineIndex As Integer

    Sub New(LText As String, Optional dStyle As String = "", Optional dRotate As Double = 0, Optional LyrName As String = "", Optional Color As Color = Nothing,
            Optional TxtColor As Color = Nothing, Optional LineTypeName As String = "", Optional LinetypeScale As Double = 1.0, Optional LineWeight As LineWeight = LineWeight.ByLayer,
            Optional Annotation As Boolean = False)

        MyBase.New(New MLeader)
        Me.LText = LText
        Points = New Point3dCollection               '点のリストを生成

        '--MLeaderオブジェクトを生成
        Dim MLD As MLeader = CType(Entity, MLeader)
        MLD.SetDatabaseDefaults()
        '引出線に表示されるテキスト
        Dim Txt As New MText
        Txt.Contents = LText
        Txt.SetDatabaseDefaults()
        Txt.Rotation = 0

        If Not IsNothing(TxtColor) Then
            'テキスト色を指定
            Txt.Color = TxtColor
        End If

        MLD.ContentType = Autodesk.AutoCAD.DatabaseServices.ContentType.MTextContent
        MLD.MText = Txt
        MLD.SetDatabaseDefaults()
        'テキストの高さをスタイルの設定に合わせる
        MLD.TextHeight = Txt.TextHeight

        'Mleaderオブジェクトが生成した後にテキスト高さを変更すると修正がややこしくならない？
        Txt.Dispose()

        ''---------------------------------------------
        '--プロパティを設定
        If dStyle <> String.Empty Then
            Dim dStyleID As ObjectId
            Using Com As New ComTools
                dStyleID = Com.GetMLeaderStyleOid(dStyle)
            End Using
            ' The style is applied only when the lookup returns a non-null id; otherwise the
            ' database default style stays.
            If dStyleID <> Nothing Then
                MLD.MLeaderStyle = dStyleID
            End If
        End If

        If LyrName <> String.Empty Then
            Dim layerID As ObjectId = Tools.GetLayer(LyrName, 7)
            If Not IsNothing(layerID) Then
                MLD.LayerId = layerID
            End If
        End If
        If Not IsNothing(Color) Then
            MLD.Color = Color
        End If
        If LineTypeName <> String.Empty Then
            Dim linetypeID As ObjectId = Tools.GetLineType(LineTypeName)
            If Not IsNothing(linetypeID) Then
                MLD.LinetypeId = linetypeID
            End If
        End If
        ' Always assigned, so the default of 1.0 overrides whatever the defaults set.
        MLD.LinetypeScale = LinetypeScale
        If Not IsNothing(LineWeight) Then
            MLD.LineWeight = LineWeight
        End If
        If Annotation Then
            MLD.Annotative = AnnotativeStates.True
        End If

        ' This creates only the leader cluster; its line is created later, on the first accepted
        ' point.
        LeaderIndex = MLD.AddLeader
        LeaderLineIndex = -1
    End Sub

    Protected Overrides Function Sampler(prompts As JigPrompts) As SamplerStatus
        Dim jigOpts As New JigPromptPointOptions
        jigOpts.UserInputControls = (UserInputControls.Accept3dCoordinates Or UserInputControls.NoNegativeResponseAccepted)
        ' The first point may be declined with Enter and has no rubber band. The second point must
        ' be picked and is drawn from the arrowhead. From the third point on, Enter or the End
        ' keyword finishes the leader.
        If Points.Count = 0 Then
            '--MLEADER画層の矢印の挿入位置を指定
            jigOpts.UserInputControls = jigOpts.UserInputControls Or UserInputControls.NullResponseAccepted
            jigOpts.Message = ControlChars.Lf & "引出線の矢印の位置を指定: "
            jigOpts.UseBasePoint = False
        ElseIf Points.Count = 1 Then
            '--引出線の屈曲位置の指定
            jigOpts.BasePoint = Points(Points.Count - 1)
            jigOpts.UseBasePoint = True
            jigOpts.Message = ControlChars.Lf & "次の点を指定: "
        ElseIf Points.Count > 1 Then
            '--引出線の文字位置の指定
            jigOpts.UserInputControls = jigOpts.UserInputControls Or UserInputControls.NullResponseAccepted
            jigOpts.BasePoint = Points(Points.Count - 1)
            jigOpts.UseBasePoint = True
            jigOpts.SetMessageAndKeywords(ControlChars.Lf & "次の点を指定 または [終了(E)]: ", "End")
        Else
            Return SamplerStatus.Cancel
        End If

        Dim res As PromptPointResult
        res = prompts.AcquirePoint(jigOpts)

        If (res.Status = PromptStatus.Keyword AndAlso res.StringResult = "End") Then Return SamplerStatus.Cancel
        ' An unchanged cursor returns NoChange, so Update and the redraw are skipped.
        If TempPoint = res.Value Then
            Return SamplerStatus.NoChange
        ElseIf res.Status = PromptStatus.OK Then
            TempPoint = res.Value
            Return SamplerStatus.OK
        Else
            Return SamplerStatus.Cancel
        End If
    End Function

    Protected Overrides Function Update() As Boolean
        '点を追加後にリーダー自身の文字位置を設定
        Try
            ' Before the first point there is no leader line yet, because LeaderLineIndex is still
            ' -1, so nothing is moved.
            If Points.Count > 0 Then
                Dim MLD As MLeader = CType(Entity, MLeader)
                '--先行点を設定
                MLD.SetLastVertex(LeaderLineIndex, Me.TempPoint)

                '--文字位置の移動
                Dim doglegDirection As Vector3d = MLD.GetDogleg(LeaderIndex) 'Mleader自身の引出線屈折方向を取得する
                Dim doglegLength As Double = MLD.DoglegLength   'Mleader自身の定義点から引出線屈折位置の距離を取得する
                Dim landingGap As Double = MLD.LandingGap
                ' The text sits past the dogleg and landing gap. For example, a cursor at (10,5,0)
                ' with direction (1,0,0), dogleg length 8 and gap 2 puts the text at (20,5,0).
                MLD.TextLocation = TempPoint + (doglegLength + landingGap) * doglegDirection
            End If

        Catch ex As System.Exception
            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(ControlChars.Lf & "エラー: " & ex.Message)
            Return False
        End Try

        Return True
    End Function

    Sub AddVertex()
        Dim MLD As MLeader = CType(Entity, MLeader)
        If Points.Count = 0 Then
            ' On the first point the line is created with the arrowhead at TempPoint. Its last
            ' vertex is a placeholder at the origin, which Update then drags to the cursor through
            ' SetLastVertex.
            LeaderLineIndex = MLD.AddLeaderLine(LeaderIndex)
            MLD.AddFirstVertex(LeaderLineIndex, TempPoint)
            MLD.AddLastVertex(LeaderLineIndex, New Point3d(0, 0, 0))
        Else
            ' Later points fix the current last vertex at TempPoint by appending a new one, which
            ' Update then moves with the cursor.
            MLD.AddLastVertex(LeaderLineIndex, TempPoint)
        End If
        MLD.TextAttachmentType = Autodesk.AutoCAD.DatabaseServices.TextAttachmentType.AttachmentMiddle
        MLD.TextAlignmentType = Autodesk.AutoCAD.DatabaseServices.TextAlignmentType.LeftAlignment
        Points.Add(TempPoint)
    End Sub

    Sub RemoveLastVertex()
        Dim MLD As MLeader = CType(Entity, MLeader)
        If Points.Count > 0 Then
            ' The text is placed from the last stored point, using the same dogleg offset as
            ' Update, unless the first stored point is the origin. No vertex or stored point is
            ' removed here.
            If Points.Count >= 1 And Not (Points(0).X = 0 And Points(0).Y = 0 And Points(0).Z = 0) Then
                '文字位置の移動
                Dim doglegDirection As Vector3d = MLD.GetDogleg(LeaderIndex) 'Mleader自身の引出線屈折方向を取得する
                Dim doglegLength As Double = MLD.DoglegLength   'Mleader自身の定義点から引出線屈折位置の距離を取得する
                Dim landingGap As Double = MLD.LandingGap
                MLD.TextLocation = Points(Points.Count - 1) + (doglegLength + landingGap) * doglegDirection
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the MLeader being jigged.
    ''' </summary>
    Function GetEntity() As Entity
        Return Entity
    End Function
End Class
