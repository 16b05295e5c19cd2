' Stand-in for AutoCAD's API (Autodesk.AutoCAD.Geometry): not AutoCAD, only what the plug-in calls.
Imports System.Globalization

Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point2d
        Public ReadOnly X, Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub

        Public Function Coordinate(index As Integer) As Double
            Return If(index = 0, X, Y)
        End Function

        Public Shared Operator +(p As Point2d, v As Vector2d) As Point2d
            Return New Point2d(p.X + v.X, p.Y + v.Y)
        End Operator

        Public Shared Operator -(p As Point2d, v As Vector2d) As Point2d
            Return New Point2d(p.X - v.X, p.Y - v.Y)
        End Operator
    End Structure

    Public Structure Vector2d
        Friend ReadOnly X, Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    Public Structure Point3d
        Public ReadOnly X, Y, Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub

        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property

        Public Function GetVectorTo(p As Point3d) As Vector3d
            Return p - Me
        End Function

        Public Function Add(v As Vector3d) As Point3d
            Return New Point3d(X + v.X, Y + v.Y, Z + v.Z)
        End Function

        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator

        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Point3d AndAlso CType(obj, Point3d).X = X AndAlso CType(obj, Point3d).Y = Y AndAlso CType(obj, Point3d).Z = Z
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return (X, Y, Z).GetHashCode()
        End Function

        ''' <summary>"(x,y,z)" with '.' decimals.</summary>
        Public Overrides Function ToString() As String
            Return String.Format(CultureInfo.InvariantCulture, "({0},{1},{2})", X, Y, Z)
        End Function
    End Structure

    Public Structure Vector3d
        Public ReadOnly X, Y, Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub

        Public Shared ReadOnly Property ZAxis As Vector3d
            Get
                Return New Vector3d(0, 0, 1)
            End Get
        End Property

        Friend ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y + Z * Z)
            End Get
        End Property

        Friend Function Cross(v As Vector3d) As Vector3d
            Return New Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X)
        End Function

        Friend Function Dot(v As Vector3d) As Double
            Return X * v.X + Y * v.Y + Z * v.Z
        End Function

        Friend Function Times(f As Double) As Vector3d
            Return New Vector3d(X * f, Y * f, Z * f)
        End Function

        Friend Function Plus(v As Vector3d) As Vector3d
            Return New Vector3d(X + v.X, Y + v.Y, Z + v.Z)
        End Function

        ''' <summary>Turns the vector by angle (radians, counter-clockwise) about axis (Rodrigues).</summary>
        Public Function RotateBy(angle As Double, axis As Vector3d) As Vector3d
            Dim k = axis.Times(1 / axis.Length)
            Return Times(Math.Cos(angle)).Plus(k.Cross(Me).Times(Math.Sin(angle))).Plus(k.Times(k.Dot(Me) * (1 - Math.Cos(angle))))
        End Function

        ''' <summary>Angle of the vector projected on the plane, from the plane's X axis, in [0, 2π).</summary>
        Public Function AngleOnPlane(plane As Plane) As Double
            Dim n = plane.Normal.Times(1 / plane.Normal.Length)
            ' The plane's X axis by the arbitrary axis rule of drawing coordinate systems.
            Dim xAxis = If(Math.Abs(n.X) < 1 / 64 AndAlso Math.Abs(n.Y) < 1 / 64, New Vector3d(0, 1, 0).Cross(n), ZAxis.Cross(n))
            xAxis = xAxis.Times(1 / xAxis.Length)
            Dim angle = Math.Atan2(n.Cross(xAxis).Dot(Me), xAxis.Dot(Me))
            Return If(angle < 0, angle + 2 * Math.PI, angle)
        End Function
    End Structure

    ''' <summary>A plane through origin; angles on it only need its normal.</summary>
    Public NotInheritable Class Plane
        Friend ReadOnly Normal As Vector3d

        ''' <summary>
        ''' The origin argument is dropped here, so the plane keeps only its normal, unlike
        ''' AutoCAD's Plane, which also stores that point as its point on the plane.
        ''' </summary>
        Public Sub New(origin As Point3d, normal As Vector3d)
            Me.Normal = normal
        End Sub
    End Class

    Public Structure Scale3d
        Public ReadOnly X As Double
        Friend ReadOnly Y, Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
    End Structure

    ''' <summary>A block's transform: scale, then rotation about Z, then move to the position.</summary>
    Public Structure Matrix3d
        ''' <summary>
        ''' This holds only a position, one rotation about Z and a scale, unlike AutoCAD's Matrix3d,
        ''' which is a general 4×4 transformation matrix.
        ''' </summary>
        Friend Position As Point3d
        Friend Rotation As Double
        Friend Scale As Scale3d

        Friend Function Apply(p As Point3d) As Point3d
            Dim v = New Vector3d(p.X * Scale.X, p.Y * Scale.Y, p.Z * Scale.Z).RotateBy(Rotation, Vector3d.ZAxis)
            Return Position.Add(v)
        End Function
    End Structure

    Public NotInheritable Class Point3dCollection
        Implements IEnumerable(Of Point3d)
        Private ReadOnly points As New List(Of Point3d)

        Public Function Add(p As Point3d) As Integer
            points.Add(p)
            Return points.Count - 1
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return points.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Point3d
            Get
                Return points(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Point3d) Implements IEnumerable(Of Point3d).GetEnumerator
            Return points.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return points.GetEnumerator()
        End Function
    End Class
End Namespace
