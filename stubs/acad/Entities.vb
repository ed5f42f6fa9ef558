' Stand-in for the host CAD system's entities and colours (not the real product): each keeps its
' properties and the geometry the add-in reads, and moves with TransformBy.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors

Namespace Autodesk.AutoCAD.Colors

    Public Enum ColorMethod
        ByLayer = &HC0
        ByBlock = &HC1
        ByAci = &HC3
    End Enum

    Public NotInheritable Class Color
        Public ReadOnly Property ColorMethod As ColorMethod
        Public ReadOnly Property ColorIndex As Short
        Private Sub New(method As ColorMethod, index As Short)
            ColorMethod = method : ColorIndex = index
        End Sub
        ''' <summary>Index 256 is by layer and 0 by block, whatever the method says.</summary>
        Public Shared Function FromColorIndex(method As ColorMethod, index As Short) As Color
            If index = 256 Then method = ColorMethod.ByLayer
            If index = 0 Then method = ColorMethod.ByBlock
            If method = ColorMethod.ByLayer Then index = 256
            If method = ColorMethod.ByBlock Then index = 0
            Return New Color(method, index)
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum LineWeight
        ByLayer = -1
        LineWeight000 = 0
    End Enum

    Public Enum TextHorizontalMode
        TextLeft = 0
        TextCenter = 1
    End Enum

    Public Enum TextVerticalMode
        TextBase = 0
        TextBottom = 1
        TextVerticalMid = 2
    End Enum

    Public Enum AttachmentPoint
        TopLeft = 1
        MiddleCenter = 5
    End Enum

    Public Enum ContentType
        MTextContent = 2
    End Enum

    Public Enum TextAttachmentType
        AttachmentMiddle = 3
    End Enum

    Public Enum TextAlignmentType
        LeftAlignment = 0
    End Enum

    Public Enum DxfCode
        Start = 0
    End Enum

    Public Structure TypedValue
        Public ReadOnly TypeCode As Short
        Public ReadOnly Value As Object
        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = CShort(typeCode) : Me.Value = value
        End Sub
    End Structure

    Public MustInherit Class Entity
        Inherits DBObject
        Private _layer As String = "0"
        Private _linetype As String = "ByLayer"
        Public Property Color As Color = Color.FromColorIndex(ColorMethod.ByLayer, 256)
        Public Property LinetypeScale As Double = 1.0
        Public Property LineWeight As LineWeight = LineWeight.ByLayer
        Public Property Visible As Boolean = True

        ''' <summary>The drawing the entity is in, else the active one, for name lookups.</summary>
        Friend ReadOnly Property Db As Database
            Get
                Return If(Database, HostApplicationServices.WorkingDatabase)
            End Get
        End Property
        ''' <summary>The name the selection filter's DXF code 0 matches.</summary>
        Friend MustOverride ReadOnly Property DxfName As String

        Public Property Layer As String
            Get
                Return _layer
            End Get
            Set(value As String)
                _layer = CType(Db.Table(Db.LayerTableId)(value).Target, SymbolTableRecord).Name
            End Set
        End Property
        Public Property LayerId As ObjectId
            Get
                Return Db.Table(Db.LayerTableId)(_layer)
            End Get
            Set(value As ObjectId)
                _layer = CType(value.Target, SymbolTableRecord).Name
            End Set
        End Property
        Public Property Linetype As String
            Get
                Return _linetype
            End Get
            Set(value As String)
                _linetype = CType(Db.Table(Db.LinetypeTableId)(value).Target, SymbolTableRecord).Name
            End Set
        End Property
        Public Property LinetypeId As ObjectId
            Get
                Return Db.Table(Db.LinetypeTableId)(_linetype)
            End Get
            Set(value As ObjectId)
                _linetype = CType(value.Target, SymbolTableRecord).Name
            End Set
        End Property
        Public Property ColorIndex As Integer
            Get
                Return Color.ColorIndex
            End Get
            Set(value As Integer)
                Color = Color.FromColorIndex(ColorMethod.ByAci, CShort(value))
            End Set
        End Property

        Public Sub SetDatabaseDefaults()
            SetDatabaseDefaults(Db)
        End Sub
        ''' <summary>The current layer, colour, linetype, linetype scale and lineweight of the drawing.</summary>
        Public Overridable Sub SetDatabaseDefaults(db As Database)
            _layer = CStr(db.SysVars("CLAYER"))
            Dim ce As String = CStr(db.SysVars("CECOLOR"))
            Color = If(IsNumeric(ce), Color.FromColorIndex(ColorMethod.ByAci, CShort(ce)),
                       Color.FromColorIndex(If(ce = "BYBLOCK", ColorMethod.ByBlock, ColorMethod.ByLayer), 256))
            _linetype = CStr(db.SysVars("CELTYPE"))
            LinetypeScale = CDbl(db.SysVars("CELTSCALE"))
            LineWeight = CType(CInt(db.SysVars("CELWEIGHT")), LineWeight)
        End Sub
        Public MustOverride Sub TransformBy(transform As Matrix3d)
    End Class

    Public MustInherit Class Curve
        Inherits Entity
        ''' <summary>
        ''' These are stored values only. Circle and Polyline never set them, so they stay at the
        ''' origin. AutoCAD derives them from the geometry: a polyline's first and last vertex, and
        ''' a circle's point at parameter 0.
        ''' </summary>
        Public Overridable Property StartPoint As Point3d
        Public Overridable Property EndPoint As Point3d
        Public MustOverride ReadOnly Property EndParam As Double
        Public MustOverride Function GetPointAtParameter(value As Double) As Point3d
    End Class

    ''' <summary>The parameter runs along the line from 0 at the start to its length at the end.</summary>
    Public Class Line
        Inherits Curve
        Public Sub New()
        End Sub
        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            StartPoint = pointer1 : EndPoint = pointer2
        End Sub
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "LINE"
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return StartPoint.DistanceTo(EndPoint)
            End Get
        End Property
        Public Overrides ReadOnly Property EndParam As Double
            Get
                Return Length
            End Get
        End Property
        Public Overrides Function GetPointAtParameter(value As Double) As Point3d
            Dim d As Vector3d = EndPoint - StartPoint
            Return StartPoint + (value / Length) * d
        End Function
        Public Overrides Sub TransformBy(transform As Matrix3d)
            StartPoint = StartPoint.TransformBy(transform) : EndPoint = EndPoint.TransformBy(transform)
        End Sub
    End Class

    Public Class Circle
        Inherits Curve
        Public Property Center As Point3d
        Public Property Radius As Double
        Public Sub New()
        End Sub
        Public Sub New(center As Point3d, normal As Vector3d, radius As Double)
            ' The normal is ignored, so the circle always lies parallel to the XY plane. AutoCAD
            ' orients the circle by its normal.
            Me.Center = center : Me.Radius = radius
        End Sub
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "CIRCLE"
            End Get
        End Property
        Public Overrides ReadOnly Property EndParam As Double
            Get
                Return 2 * Math.PI
            End Get
        End Property
        Public Overrides Function GetPointAtParameter(value As Double) As Point3d
            Return New Point3d(Center.X + Radius * Math.Cos(value), Center.Y + Radius * Math.Sin(value), Center.Z)
        End Function
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Center = Center.TransformBy(transform) : Radius *= transform.ScaleFactor
        End Sub
    End Class

    ''' <summary>A plan polyline: vertices with the bulge of the segment that starts at each.</summary>
    Public Class Polyline
        Inherits Curve
        Private ReadOnly _points As New List(Of Point2d)
        Private ReadOnly _bulges As New List(Of Double)
        Public Property Closed As Boolean
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "LWPOLYLINE"
            End Get
        End Property
        Public Sub AddVertexAt(index As Integer, pt As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            ' The start and end widths are dropped, unlike AutoCAD, which keeps them per vertex.
            _points.Insert(index, pt) : _bulges.Insert(index, bulge)
        End Sub
        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return _points.Count
            End Get
        End Property
        Public Function GetPoint2dAt(index As Integer) As Point2d
            Return _points(index)
        End Function
        Public Function GetBulgeAt(index As Integer) As Double
            Return _bulges(index)
        End Function
        Public Overrides ReadOnly Property EndParam As Double
            Get
                Return If(Closed, _points.Count, _points.Count - 1)
            End Get
        End Property
        Public Overrides Function GetPointAtParameter(value As Double) As Point3d
            ' This returns a vertex, not a point along the segment. Parameter 1.5 gives vertex 1,
            ' and on a closed three-vertex polyline parameter 3 wraps to vertex 0. AutoCAD
            ' interpolates along the segment, following the arc where a bulge is set.
            Dim p As Point2d = _points(CInt(Math.Floor(value)) Mod _points.Count)
            Return New Point3d(p.X, p.Y, 0)
        End Function
        Public Overrides Sub TransformBy(transform As Matrix3d)
            For i As Integer = 0 To _points.Count - 1
                ' Vertices move, but bulges keep their sign. AutoCAD flips each bulge under a
                ' mirror so that arcs still curve the same way on the drawing.
                Dim p As Point3d = New Point3d(_points(i).X, _points(i).Y, 0).TransformBy(transform)
                _points(i) = New Point2d(p.X, p.Y)
            Next
        End Sub
    End Class

    Public Class DBPoint
        Inherits Entity
        Public Property Position As Point3d
        Public Sub New()
        End Sub
        Public Sub New(position As Point3d)
            Me.Position = position
        End Sub
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "POINT"
            End Get
        End Property
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Position = Position.TransformBy(transform)
        End Sub
    End Class

    Public Class DBText
        Inherits Entity
        Public Property Position As Point3d
        Public Property AlignmentPoint As Point3d
        Public Property TextString As String = ""
        Public Property Height As Double
        Public Property Rotation As Double
        Public Property TextStyleId As ObjectId
        Public Property HorizontalMode As TextHorizontalMode
        Public Property VerticalMode As TextVerticalMode
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "TEXT"
            End Get
        End Property
        Protected Overrides ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>Also the current text style and TEXTSIZE.</summary>
        Public Overrides Sub SetDatabaseDefaults(db As Database)
            MyBase.SetDatabaseDefaults(db)
            TextStyleId = db.Textstyle
            Height = CDbl(db.SysVars("TEXTSIZE"))
        End Sub
        Public Overrides Sub TransformBy(transform As Matrix3d)
            ' Height is not scaled, unlike AutoCAD, which scales the text height with the
            ' transform.
            Position = Position.TransformBy(transform) : AlignmentPoint = AlignmentPoint.TransformBy(transform)
            Rotation += transform.PlanRotation
        End Sub
    End Class

    Public Class AttributeReference
        Inherits DBText
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "ATTRIB"
            End Get
        End Property
    End Class

    Public Class MText
        Inherits Entity
        Public Property Contents As String = ""
        Public Property Location As Point3d
        Public Property TextHeight As Double
        Public Property Rotation As Double
        Public Property Width As Double
        Public Property Attachment As AttachmentPoint = AttachmentPoint.TopLeft
        Public Property TextStyleId As ObjectId
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "MTEXT"
            End Get
        End Property
        Protected Overrides ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>The contents without the paragraph codes.</summary>
        Public ReadOnly Property Text As String
            Get
                ' Only \P is replaced, so other format codes stay in the result. AutoCAD's Text
                ' strips the formatting codes.
                Return Contents.Replace("\P", vbLf)
            End Get
        End Property
        Public Overrides Sub SetDatabaseDefaults(db As Database)
            MyBase.SetDatabaseDefaults(db)
            TextStyleId = db.Textstyle
            TextHeight = CDbl(db.SysVars("TEXTSIZE"))
        End Sub
        Public Overrides Sub TransformBy(transform As Matrix3d)
            ' TextHeight and Width are not scaled here, unlike AutoCAD.
            Location = Location.TransformBy(transform) : Rotation += transform.PlanRotation
        End Sub
    End Class

    ''' <summary>A multileader: its leaders' lines of vertices, the dogleg and its text.</summary>
    Public Class MLeader
        Inherits Entity
        Private ReadOnly _lines As New List(Of List(Of Point3d))
        Private _leaders As Integer
        Private _mtext As MText
        Public Property ContentType As ContentType = ContentType.MTextContent
        Public Property TextHeight As Double = 4
        Public Property MLeaderStyle As ObjectId
        Public Property DoglegLength As Double = 8
        Public Property LandingGap As Double = 2
        Public Property TextLocation As Point3d
        Public Property TextAttachmentType As TextAttachmentType
        Public Property TextAlignmentType As TextAlignmentType
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "MULTILEADER"
            End Get
        End Property
        Protected Overrides ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides Sub SetDatabaseDefaults(db As Database)
            MyBase.SetDatabaseDefaults(db)
            MLeaderStyle = db.MLeaderstyle
        End Sub
        ''' <summary>A copy of the text; set it back to change the leader's text.</summary>
        Public Property MText As MText
            Get
                If _mtext Is Nothing Then Return Nothing
                Return New MText With {.Contents = _mtext.Contents, .TextHeight = _mtext.TextHeight, .Location = TextLocation}
            End Get
            Set(value As MText)
                _mtext = New MText With {.Contents = value.Contents, .TextHeight = value.TextHeight}
            End Set
        End Property
        Public Function AddLeader() As Integer
            _leaders += 1
            Return _leaders - 1
        End Function
        Public Function AddLeaderLine(leaderIndex As Integer) As Integer
            _lines.Add(New List(Of Point3d))
            Return _lines.Count - 1
        End Function
        Public Sub AddFirstVertex(leaderLineIndex As Integer, point As Point3d)
            _lines(leaderLineIndex).Insert(0, point)
        End Sub
        Public Sub AddLastVertex(leaderLineIndex As Integer, point As Point3d)
            _lines(leaderLineIndex).Add(point)
        End Sub
        Public Sub SetLastVertex(leaderLineIndex As Integer, point As Point3d)
            Dim line As List(Of Point3d) = _lines(leaderLineIndex)
            line(line.Count - 1) = point
        End Sub
        Public Function GetVertex(leaderLineIndex As Integer, index As Integer) As Point3d
            Return _lines(leaderLineIndex)(index)
        End Function
        ''' <summary>The dogleg points along X, to the side the last segment heads.</summary>
        Public Function GetDogleg(leaderIndex As Integer) As Vector3d
            If _lines.Count = 0 OrElse _lines(0).Count < 2 Then Return Vector3d.XAxis
            Dim line As List(Of Point3d) = _lines(0)
            Return If(line(line.Count - 1).X >= line(line.Count - 2).X, Vector3d.XAxis, New Vector3d(-1, 0, 0))
        End Function
        Public Overrides Sub TransformBy(transform As Matrix3d)
            For Each line As List(Of Point3d) In _lines
                For i As Integer = 0 To line.Count - 1
                    line(i) = line(i).TransformBy(transform)
                Next
            Next
            TextLocation = TextLocation.TransformBy(transform)
        End Sub
    End Class

    Public Class BlockReference
        Inherits Entity
        Public Property Position As Point3d
        Public Property BlockTableRecord As ObjectId
        Public Property Rotation As Double
        Public ReadOnly Property AttributeCollection As New AttributeCollection(Me)
        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            Me.Position = position : Me.BlockTableRecord = blockTableRecord
        End Sub
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "INSERT"
            End Get
        End Property
        Protected Overrides ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return True
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return CType(BlockTableRecord.Target, SymbolTableRecord).Name
            End Get
        End Property
        Public Overrides Sub TransformBy(transform As Matrix3d)
            ' Attributes appended through AttributeCollection keep their positions. AutoCAD's
            ' block reference moves its attributes with it.
            Position = Position.TransformBy(transform) : Rotation += transform.PlanRotation
        End Sub
    End Class

    Public Class AttributeCollection
        Implements IEnumerable
        Private ReadOnly _owner As BlockReference
        Private ReadOnly _ids As New List(Of ObjectId)
        Friend Sub New(owner As BlockReference)
            _owner = owner
        End Sub
        Public Function AppendAttribute(attribute As AttributeReference) As ObjectId
            Dim id As ObjectId = _owner.Database.Add(attribute, _owner.ObjectId)
            _ids.Add(id)
            Return id
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _ids.GetEnumerator()
        End Function
    End Class

    ''' <summary>A dimension: its own text override ("" shows the measurement) and style.</summary>
    Public MustInherit Class Dimension
        Inherits Entity
        Public Property DimensionText As String = ""
        Public Property DimensionStyle As ObjectId
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "DIMENSION"
            End Get
        End Property
        Protected Overrides ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class AlignedDimension
        Inherits Dimension
        Public Property XLine1Point As Point3d
        Public Property XLine2Point As Point3d
        Public Property DimLinePoint As Point3d
        Public Sub New()
        End Sub
        Public Sub New(xLine1Point As Point3d, xLine2Point As Point3d, dimLinePoint As Point3d, dimText As String, dimStyle As ObjectId)
            Me.XLine1Point = xLine1Point : Me.XLine2Point = xLine2Point : Me.DimLinePoint = dimLinePoint
            DimensionText = dimText : DimensionStyle = dimStyle
        End Sub
        Public Overrides Sub TransformBy(transform As Matrix3d)
            XLine1Point = XLine1Point.TransformBy(transform) : XLine2Point = XLine2Point.TransformBy(transform)
            DimLinePoint = DimLinePoint.TransformBy(transform)
        End Sub
    End Class

    Public Class RotatedDimension
        Inherits AlignedDimension
        Public Property Rotation As Double
        Public Sub New()
        End Sub
        Public Sub New(rotation As Double, xLine1Point As Point3d, xLine2Point As Point3d, dimLinePoint As Point3d, dimText As String, dimStyle As ObjectId)
            MyBase.New(xLine1Point, xLine2Point, dimLinePoint, dimText, dimStyle)
            Me.Rotation = rotation
        End Sub
    End Class

    ''' <summary>A layout viewport, with the layers frozen in it alone.</summary>
    Public Class Viewport
        Inherits Entity
        Private ReadOnly _frozen As New List(Of ObjectId)
        Public Property CenterPoint As Point3d
        Public Property Width As Double = 100
        Public Property Height As Double = 100
        Public Property ViewCenter As Point2d
        Public Property ViewHeight As Double = 100
        Public Property [On] As Boolean = True
        Public Property Number As Integer
        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "VIEWPORT"
            End Get
        End Property
        Public Sub FreezeLayersInViewport(layerIds As IEnumerator)
            While layerIds.MoveNext()
                If Not _frozen.Contains(CType(layerIds.Current, ObjectId)) Then _frozen.Add(CType(layerIds.Current, ObjectId))
            End While
        End Sub
        Public Sub ThawLayersInViewport(layerIds As IEnumerator)
            While layerIds.MoveNext()
                _frozen.Remove(CType(layerIds.Current, ObjectId))
            End While
        End Sub
        Public Function IsLayerFrozenInViewport(layerId As ObjectId) As Boolean
            Return _frozen.Contains(layerId)
        End Function
        Public Overrides Sub TransformBy(transform As Matrix3d)
            CenterPoint = CenterPoint.TransformBy(transform)
        End Sub
    End Class

End Namespace
