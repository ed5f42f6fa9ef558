' Stand-in for the host CAD system's geometry types (not the real product): only what the add-in uses.
Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point2d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
        Public Function GetDistanceTo(p As Point2d) As Double
            Return Math.Sqrt((p.X - X) ^ 2 + (p.Y - Y) ^ 2)
        End Function
        Public Shared Operator -(a As Point2d, b As Point2d) As Vector2d
            Return New Vector2d(a.X - b.X, a.Y - b.Y)
        End Operator
        Public Shared Operator +(a As Point2d, v As Vector2d) As Point2d
            Return New Point2d(a.X + v.X, a.Y + v.Y)
        End Operator
        ''' <summary>
        ''' Coordinates are compared exactly in this stub, while AutoCAD compares points within its
        ''' global tolerance, so points that differ only by rounding count as unequal here.
        ''' </summary>
        Public Shared Operator =(a As Point2d, b As Point2d) As Boolean
            Return a.X = b.X AndAlso a.Y = b.Y
        End Operator
        Public Shared Operator <>(a As Point2d, b As Point2d) As Boolean
            Return Not a = b
        End Operator
        Public Overrides Function ToString() As String
            Return "(" & X & "," & Y & ")"
        End Function
    End Structure

    Public Structure Point3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property
        Public Function DistanceTo(p As Point3d) As Double
            Return (p - Me).Length
        End Function
        Public Function TransformBy(m As Matrix3d) As Point3d
            Return m.Apply(Me, True)
        End Function
        Public Function ToArray() As Double()
            Return New Double() {X, Y, Z}
        End Function
        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        Public Shared Operator +(a As Point3d, v As Vector3d) As Point3d
            Return New Point3d(a.X + v.X, a.Y + v.Y, a.Z + v.Z)
        End Operator
        ''' <summary>
        ''' As with Point2d, this stub compares coordinates exactly, not within AutoCAD's global
        ''' tolerance.
        ''' </summary>
        Public Shared Operator =(a As Point3d, b As Point3d) As Boolean
            Return a.X = b.X AndAlso a.Y = b.Y AndAlso a.Z = b.Z
        End Operator
        Public Shared Operator <>(a As Point3d, b As Point3d) As Boolean
            Return Not a = b
        End Operator
        Public Overrides Function ToString() As String
            Return "(" & X & "," & Y & "," & Z & ")"
        End Function
    End Structure

    Public Structure Vector2d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
        ''' <summary>Radians from the X axis, 0 to 2π.</summary>
        Public ReadOnly Property Angle As Double
            Get
                Dim a As Double = Math.Atan2(Y, X)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y)
            End Get
        End Property
    End Structure

    Public Structure Vector3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Public Shared ReadOnly Property XAxis As Vector3d
            Get
                Return New Vector3d(1, 0, 0)
            End Get
        End Property
        Public Shared ReadOnly Property ZAxis As Vector3d
            Get
                Return New Vector3d(0, 0, 1)
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y + Z * Z)
            End Get
        End Property
        Public Function TransformBy(m As Matrix3d) As Vector3d
            Dim p As Point3d = m.Apply(New Point3d(X, Y, Z), False)
            Return New Vector3d(p.X, p.Y, p.Z)
        End Function
        Public Shared Operator *(d As Double, v As Vector3d) As Vector3d
            Return New Vector3d(d * v.X, d * v.Y, d * v.Z)
        End Operator
    End Structure

    ''' <summary>Affine transform: a 3x3 part and a translation.</summary>
    Public Structure Matrix3d
        Private ReadOnly M(,) As Double
        Private Sub New(m(,) As Double)
            Me.M = m
        End Sub
        Public Shared Function Displacement(v As Vector3d) As Matrix3d
            Return New Matrix3d(New Double(,) {{1, 0, 0, v.X}, {0, 1, 0, v.Y}, {0, 0, 1, v.Z}})
        End Function
        ''' <summary>Rotation about an axis through center (the axis is taken as Z, as the add-in only turns in plan).</summary>
        Public Shared Function Rotation(angle As Double, axis As Vector3d, center As Point3d) As Matrix3d
            Dim c As Double = Math.Cos(angle), s As Double = Math.Sin(angle)
            ' Only the sign of axis.Z is read, so any axis acts as plus or minus Z; AutoCAD's
            ' Matrix3d.Rotation turns about the given axis, whatever its direction.
            If axis.Z < 0 Then s = -s
            Return New Matrix3d(New Double(,) {{c, -s, 0, center.X - c * center.X + s * center.Y},
                                               {s, c, 0, center.Y - s * center.X - c * center.Y},
                                               {0, 0, 1, 0}})
        End Function
        Friend Function Apply(p As Point3d, withTranslation As Boolean) As Point3d
            Dim t As Double = If(withTranslation, 1, 0)
            Return New Point3d(M(0, 0) * p.X + M(0, 1) * p.Y + M(0, 2) * p.Z + M(0, 3) * t,
                               M(1, 0) * p.X + M(1, 1) * p.Y + M(1, 2) * p.Z + M(1, 3) * t,
                               M(2, 0) * p.X + M(2, 1) * p.Y + M(2, 2) * p.Z + M(2, 3) * t)
        End Function
        ''' <summary>The angle this transform turns the X axis by, in plan.</summary>
        Friend ReadOnly Property PlanRotation As Double
            Get
                Return Math.Atan2(M(1, 0), M(0, 0))
            End Get
        End Property
        Friend ReadOnly Property ScaleFactor As Double
            Get
                Return Math.Sqrt(M(0, 0) ^ 2 + M(1, 0) ^ 2)
            End Get
        End Property
    End Structure

    Public Class Point2dCollection
        Inherits List(Of Point2d)
    End Class

    Public Class Point3dCollection
        Inherits List(Of Point3d)
    End Class

    Public Class DoubleCollection
        Inherits List(Of Double)
    End Class

End Namespace
