' Stand-in for AutoCAD's API (Autodesk.AutoCAD.DatabaseServices: entities): not AutoCAD, only
' what the plug-in calls, computing real results on the in-memory drawing.
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Structure Extents3d
        Friend ReadOnly MinPoint, MaxPoint As Point3d

        Friend Sub New(points As IEnumerable(Of Point3d))
            MinPoint = New Point3d(points.Min(Function(p) p.X), points.Min(Function(p) p.Y), points.Min(Function(p) p.Z))
            MaxPoint = New Point3d(points.Max(Function(p) p.X), points.Max(Function(p) p.Y), points.Max(Function(p) p.Z))
        End Sub

        ''' <summary>"((x,y,z),(x,y,z))": the minimum corner, then the maximum one.</summary>
        Public Overrides Function ToString() As String
            Return "(" & MinPoint.ToString() & "," & MaxPoint.ToString() & ")"
        End Function
    End Structure

    Public MustInherit Class Entity
        Inherits DBObject
        Friend _Layer As String = "0"
        Friend _ColorIndex As Integer = 256
        Friend Highlighted As Boolean

        ''' <summary>A name that is not in the layer table is refused.</summary>
        Public Property Layer As String
            Get
                Return _Layer
            End Get
            Set(value As String)
                Dim owner = If(Db, HostApplicationServices.WorkingDatabase)
                If owner IsNot Nothing AndAlso (value Is Nothing OrElse Not owner.LayerTable.Has(value)) Then Throw New Runtime.Exception("eKeyNotFound")
                _Layer = value
            End Set
        End Property

        Public Property ColorIndex As Integer
            Get
                Return _ColorIndex
            End Get
            Set(value As Integer)
                _ColorIndex = value
            End Set
        End Property

        ''' <summary>The points whose bounding box is the entity's extents (also its stretch points).</summary>
        Friend MustOverride Function Points() As IEnumerable(Of Point3d)

        Public ReadOnly Property GeometricExtents As Extents3d
            Get
                Return New Extents3d(Points())
            End Get
        End Property

        Public Sub GetStretchPoints(points As Point3dCollection)
            For Each p In Me.Points()
                points.Add(p)
            Next
        End Sub

        ''' <summary>Crossing points of two lines (in plan) that lie on both segments.</summary>
        Public Sub IntersectWith(entity As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As IntPtr, otherGraphicSystemMarker As IntPtr)
            ' Both entities are cast to Line, so any other entity type on either side throws an
            ' InvalidCastException, and Z is left out of the test. The intersectType and both
            ' graphics-system markers are ignored: only crossings that lie on both segments are
            ' added, whatever type is asked. AutoCAD handles curves of any kind and, for the
            ' extend types, also gives crossings on the extended lines.
            Dim a = CType(Me, Line), b = CType(entity, Line)
            Dim d1 = a._EndPoint - a._StartPoint, d2 = b._EndPoint - b._StartPoint, w = b._StartPoint - a._StartPoint
            Dim denominator = d1.X * d2.Y - d1.Y * d2.X
            If Math.Abs(denominator) < 0.000000001 Then Return
            Dim t = (w.X * d2.Y - w.Y * d2.X) / denominator, u = (w.X * d1.Y - w.Y * d1.X) / denominator
            Const tolerance = 0.000000001
            If t >= -tolerance AndAlso t <= 1 + tolerance AndAlso u >= -tolerance AndAlso u <= 1 + tolerance Then points.Add(a._StartPoint.Add(d1.Times(t)))
        End Sub

        ''' <summary>
        ''' The body is empty here; in AutoCAD this call marks the entity's graphics as changed so
        ''' that they are redrawn.
        ''' </summary>
        Public Sub RecordGraphicsModified(setModified As Boolean)
        End Sub

        ''' <summary>
        ''' The layer is always "0" and the colour is always ByLayer (256) here, and nothing else is
        ''' reset. AutoCAD instead takes the database's current layer, colour, linetype and other
        ''' current settings.
        ''' </summary>
        Public Sub SetDatabaseDefaults()
            _Layer = "0"
            _ColorIndex = 256
        End Sub

        ''' <summary>Across databases the entity's layer comes along when the target lacks it.</summary>
        Friend Overrides Function CloneInto(target As Database, owner As DBObject) As DBObject
            If target IsNot Db Then target.RecordFor(Db.LayerTable(_Layer).Resolve())
            Return MyBase.CloneInto(target, owner)
        End Function
    End Class

    Public NotInheritable Class Line
        Inherits Entity
        Friend _StartPoint, _EndPoint As Point3d

        Friend Sub New()
        End Sub

        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            _StartPoint = pointer1 : _EndPoint = pointer2
        End Sub

        Public ReadOnly Property StartPoint As Point3d
            Get
                Return _StartPoint
            End Get
        End Property

        Public ReadOnly Property EndPoint As Point3d
            Get
                Return _EndPoint
            End Get
        End Property

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return {_StartPoint, _EndPoint}
        End Function
    End Class

    ''' <summary>A lightweight polyline: 2D vertices at one elevation.</summary>
    Public NotInheritable Class Polyline
        Inherits Entity
        Friend _Vertex As New List(Of Point2d)
        Friend _Elevation As Double
        Friend _Closed As Boolean

        Friend Sub New()
        End Sub

        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return _Vertex.Count
            End Get
        End Property

        Public ReadOnly Property Closed As Boolean
            Get
                Return _Closed
            End Get
        End Property

        Public Function GetPoint2dAt(index As Integer) As Point2d
            Return _Vertex(index)
        End Function

        Public Function GetPoint3dAt(index As Integer) As Point3d
            Return New Point3d(_Vertex(index).X, _Vertex(index).Y, _Elevation)
        End Function

        Public Sub SetPointAt(index As Integer, point As Point2d)
            _Vertex(index) = point
        End Sub

        ''' <summary>Inserts the vertex before index (bulge and widths are not kept).</summary>
        Public Sub AddVertexAt(index As Integer, point As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            _Vertex.Insert(index, point)
        End Sub

        Public Sub RemoveVertexAt(index As Integer)
            _Vertex.RemoveAt(index)
        End Sub

        Public ReadOnly Property Length As Double
            Get
                Dim total = 0.0
                For i = 1 To _Vertex.Count - If(_Closed, 0, 1)
                    Dim a = _Vertex(i - 1), b = _Vertex(i Mod _Vertex.Count)
                    total += Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
                Next
                Return total
            End Get
        End Property

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return Enumerable.Range(0, _Vertex.Count).Select(Function(i) GetPoint3dAt(i))
        End Function
    End Class

    Public NotInheritable Class Polyline3d
        Inherits Entity
        Friend _Closed As Boolean
        Friend Vertices As New List(Of ObjectId)

        Public Sub New()
        End Sub

        ''' <summary>Closing joins the last vertex to the first; setting it again changes nothing.</summary>
        Public Property Closed As Boolean
            Get
                Return _Closed
            End Get
            Set(value As Boolean)
                _Closed = value
            End Set
        End Property

        ''' <summary>Only a polyline that is already in a database takes vertices.</summary>
        Public Function AppendVertex(vertex As PolylineVertex3d) As ObjectId
            If Db Is Nothing Then Throw New Runtime.Exception("eNoDatabase")
            Return Db.Add(vertex, Me)
        End Function

        Friend Overrides Sub AddOwned(obj As DBObject)
            Vertices.Add(obj.ObjectId)
        End Sub

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return Vertices.Where(Function(v) v.IsValid).Select(Function(v) CType(v.Resolve(), PolylineVertex3d)._Position)
        End Function

        Friend Overrides Function CloneInto(target As Database, owner As DBObject) As DBObject
            Dim copy = CType(MyBase.CloneInto(target, owner), Polyline3d)
            copy.Vertices = New List(Of ObjectId)
            For Each v In Vertices.Where(Function(id) id.IsValid)
                v.Resolve().CloneInto(target, copy)
            Next
            Return copy
        End Function
    End Class

    Public NotInheritable Class PolylineVertex3d
        Inherits Entity
        Friend _Position As Point3d

        Friend Sub New()
        End Sub

        Public Sub New(point As Point3d)
            _Position = point
        End Sub

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return {_Position}
        End Function
    End Class

    Public NotInheritable Class Circle
        Inherits Entity
        Friend _Center As Point3d
        Friend _Normal As Vector3d = Vector3d.ZAxis
        Friend _Radius As Double

        Friend Sub New()
        End Sub

        Public Sub New(center As Point3d, normal As Vector3d, radius As Double)
            _Center = center : _Normal = normal : _Radius = radius
        End Sub

        Public ReadOnly Property Center As Point3d
            Get
                Return _Center
            End Get
        End Property

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            ' The normal is ignored, so the box is always taken flat at the centre's Z. This
            ' matches AutoCAD's extents only for a circle whose normal is the Z axis.
            Return {New Point3d(_Center.X - _Radius, _Center.Y - _Radius, _Center.Z), New Point3d(_Center.X + _Radius, _Center.Y + _Radius, _Center.Z)}
        End Function
    End Class

    Public NotInheritable Class DBPoint
        Inherits Entity
        Friend _Position As Point3d

        Friend Sub New()
        End Sub

        Public Sub New(position As Point3d)
            _Position = position
        End Sub

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return {_Position}
        End Function
    End Class

    ''' <summary>Text extents run from the position over one height per character and one height up.</summary>
    Public Class DBText
        Inherits Entity
        Friend _Position As Point3d
        Friend _Height As Double = 2.5
        Friend _TextString As String = ""
        Friend _TextStyleName As String = "Standard"

        Public Property Position As Point3d
            Get
                Return _Position
            End Get
            Set(value As Point3d)
                _Position = value
            End Set
        End Property

        Public Property Height As Double
            Get
                Return _Height
            End Get
            Set(value As Double)
                _Height = value
            End Set
        End Property

        Public Property TextString As String
            Get
                Return _TextString
            End Get
            Set(value As String)
                _TextString = value
            End Set
        End Property

        Public ReadOnly Property TextStyleName As String
            Get
                Return _TextStyleName
            End Get
        End Property

        Friend Shared Function TextBox(corner As Point3d, text As String, height As Double) As IEnumerable(Of Point3d)
            Dim lines = text.Split(ChrW(10))
            Return {corner, New Point3d(corner.X + lines.Max(Function(l) l.Length) * height, corner.Y + lines.Length * height, corner.Z)}
        End Function

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return TextBox(_Position, _TextString, _Height)
        End Function
    End Class

    ''' <summary>Multiline text: Contents keeps the format codes, Text is the plain text.</summary>
    Public NotInheritable Class MText
        Inherits Entity
        Friend _Location As Point3d
        Friend _Contents As String = ""
        Friend _TextHeight As Double = 2.5
        Friend _TextStyleName As String = "Standard"

        Friend Sub New()
        End Sub

        Public Property Contents As String
            Get
                Return _Contents
            End Get
            Set(value As String)
                _Contents = value
            End Set
        End Property

        ''' <summary>Contents without format codes and braces, \P paragraph breaks as line feeds.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim plain = Regex.Replace(_Contents, "\\[fFHhCcTQWApS][^;]*;|\\[LlOoKk]", "")
                plain = Regex.Replace(plain, "(?<!\\)[{}]", "").Replace("\P", vbLf)
                Return Regex.Replace(plain, "\\([\\{}])", "$1")
            End Get
        End Property

        Public ReadOnly Property TextStyleName As String
            Get
                Return _TextStyleName
            End Get
        End Property

        Public ReadOnly Property TextHeight As Double
            Get
                Return _TextHeight
            End Get
        End Property

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return DBText.TextBox(_Location, Text, _TextHeight)
        End Function
    End Class

    Public NotInheritable Class MLeader
        Inherits Entity
        Friend _Location As Point3d
        Friend _Contents As String = ""
        Friend _TextHeight As Double = 2.5
        Friend _TextStyleName As String = "Standard"

        Friend Sub New()
        End Sub

        ''' <summary>A copy of the leader's text.</summary>
        Public ReadOnly Property MText As MText
            Get
                Return New MText With {._Location = _Location, ._Contents = _Contents, ._TextHeight = _TextHeight, ._TextStyleName = _TextStyleName, ._Layer = _Layer}
            End Get
        End Property

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return MText.Points()
        End Function
    End Class

    ''' <summary>A planar region given by its boundary vertices, which are its stretch points.</summary>
    Public NotInheritable Class Region
        Inherits Entity
        Friend _Vertex As New List(Of Point3d)
        Friend _Normal As Vector3d = Vector3d.ZAxis

        Friend Sub New()
        End Sub

        Public ReadOnly Property Normal As Vector3d
            Get
                Return _Normal
            End Get
        End Property

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return _Vertex
        End Function
    End Class

    Public NotInheritable Class Viewport
        Inherits Entity
        Friend _CenterPoint As Point3d
        Friend _ViewCenter As Point2d
        Friend _Width, _Height As Double
        Friend _CustomScale As Double = 1
        Friend _TwistAngle As Double

        Friend Sub New()
        End Sub

        Public Property ViewCenter As Point2d
            Get
                Return _ViewCenter
            End Get
            Set(value As Point2d)
                _ViewCenter = value
            End Set
        End Property

        Public Property Width As Double
            Get
                Return _Width
            End Get
            Set(value As Double)
                _Width = value
            End Set
        End Property

        Public Property Height As Double
            Get
                Return _Height
            End Get
            Set(value As Double)
                _Height = value
            End Set
        End Property

        Public Property CustomScale As Double
            Get
                Return _CustomScale
            End Get
            Set(value As Double)
                _CustomScale = value
            End Set
        End Property

        Public ReadOnly Property TwistAngle As Double
            Get
                Return _TwistAngle
            End Get
        End Property

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return {New Point3d(_CenterPoint.X - _Width / 2, _CenterPoint.Y - _Height / 2, 0), New Point3d(_CenterPoint.X + _Width / 2, _CenterPoint.Y + _Height / 2, 0)}
        End Function
    End Class

    ''' <summary>
    ''' An insert of a block. Its dynamic properties are the block's parameters; a value written
    ''' must have the parameter's type.
    ''' </summary>
    Public NotInheritable Class BlockReference
        Inherits Entity
        Friend _BlockTableRecord As ObjectId
        Friend _Position As Point3d
        Friend _ScaleFactors As New Scale3d(1, 1, 1)
        Friend _Rotation As Double
        Friend _Property As New List(Of KeyValuePair(Of String, Object))
        Friend Attributes As New List(Of ObjectId)

        Friend Sub New()
        End Sub

        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            _Position = position : _BlockTableRecord = blockTableRecord
        End Sub

        Friend ReadOnly Property Definition As BlockTableRecord
            Get
                Return _BlockTableRecord.Resolve()
            End Get
        End Property

        Public ReadOnly Property Position As Point3d
            Get
                Return _Position
            End Get
        End Property

        Public Property ScaleFactors As Scale3d
            Get
                Return _ScaleFactors
            End Get
            Set(value As Scale3d)
                _ScaleFactors = value
            End Set
        End Property

        Public Property Rotation As Double
            Get
                Return _Rotation
            End Get
            Set(value As Double)
                _Rotation = value
            End Set
        End Property

        Public ReadOnly Property BlockTableRecord As ObjectId
            Get
                Return _BlockTableRecord
            End Get
        End Property

        ''' <summary>The block the insert was made of (the stand-in makes no anonymous copies).</summary>
        Public ReadOnly Property DynamicBlockTableRecord As ObjectId
            Get
                Return _BlockTableRecord
            End Get
        End Property

        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Return Definition._IsDynamicBlock
            End Get
        End Property

        Public ReadOnly Property BlockTransform As Matrix3d
            Get
                Return New Matrix3d With {.Position = _Position, .Rotation = _Rotation, .Scale = _ScaleFactors}
            End Get
        End Property

        Public ReadOnly Property AttributeCollection As AttributeCollection
            Get
                Return New AttributeCollection(Me)
            End Get
        End Property

        ''' <summary>Read once the insert is in a database.</summary>
        Public ReadOnly Property DynamicBlockReferencePropertyCollection As DynamicBlockReferencePropertyCollection
            Get
                Return New DynamicBlockReferencePropertyCollection(If(Db Is Nothing, {}, Definition._Parameter.Select(Function(p) New DynamicBlockReferenceProperty(Me, p.Key, p.Value))))
            End Get
        End Property

        Friend Overrides Sub AddOwned(obj As DBObject)
            Attributes.Add(obj.ObjectId)
        End Sub

        Friend Overrides Function Points() As IEnumerable(Of Point3d)
            Return {_Position}
        End Function

        ''' <summary>Across databases the block comes along when the target has none of that name.</summary>
        Friend Overrides Function CloneInto(target As Database, owner As DBObject) As DBObject
            Dim block = If(target Is Db, _BlockTableRecord, target.RecordFor(Definition))
            Dim copy = CType(MyBase.CloneInto(target, owner), BlockReference)
            copy._BlockTableRecord = block
            copy.Attributes = New List(Of ObjectId)
            For Each a In Attributes.Where(Function(id) id.IsValid)
                a.Resolve().CloneInto(target, copy)
            Next
            Return copy
        End Function
    End Class

    Public NotInheritable Class DynamicBlockReferencePropertyCollection
        Implements IEnumerable(Of DynamicBlockReferenceProperty)
        Private ReadOnly properties As List(Of DynamicBlockReferenceProperty)

        Friend Sub New(properties As IEnumerable(Of DynamicBlockReferenceProperty))
            Me.properties = properties.ToList()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of DynamicBlockReferenceProperty) Implements IEnumerable(Of DynamicBlockReferenceProperty).GetEnumerator
            Return properties.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return properties.GetEnumerator()
        End Function
    End Class

    Public NotInheritable Class DynamicBlockReferenceProperty
        Private ReadOnly owner As BlockReference
        Private ReadOnly name As String
        Private ReadOnly defaultValue As Object

        Friend Sub New(owner As BlockReference, name As String, defaultValue As Object)
            Me.owner = owner : Me.name = name : Me.defaultValue = defaultValue
        End Sub

        Public ReadOnly Property PropertyName As String
            Get
                Return name
            End Get
        End Property

        ''' <summary>A value of another type than the parameter's is refused.</summary>
        Public Property Value As Object
            Get
                Dim i = owner._Property.FindIndex(Function(p) p.Key = name)
                Return If(i < 0, defaultValue, owner._Property(i).Value)
            End Get
            Set(value As Object)
                If value Is Nothing OrElse value.GetType() IsNot defaultValue.GetType() Then Throw New Runtime.Exception("eInvalidInput")
                owner._Property.RemoveAll(Function(p) p.Key = name)
                owner._Property.Add(New KeyValuePair(Of String, Object)(name, value))
            End Set
        End Property
    End Class

    Public NotInheritable Class AttributeCollection
        Implements IEnumerable(Of ObjectId)
        Private ReadOnly owner As BlockReference

        Friend Sub New(owner As BlockReference)
            Me.owner = owner
        End Sub

        Public Function AppendAttribute(attribute As AttributeReference) As ObjectId
            Return owner.Db.Add(attribute, owner)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return owner.Attributes.Where(Function(a) a.IsValid).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public NotInheritable Class AttributeDefinition
        Inherits DBText
        Friend _Tag As String = ""
        Friend _Constant As Boolean

        Friend Sub New()
        End Sub

        Public ReadOnly Property Constant As Boolean
            Get
                Return _Constant
            End Get
        End Property
    End Class

    Public NotInheritable Class AttributeReference
        Inherits DBText
        Friend _Tag As String = ""

        Public ReadOnly Property Tag As String
            Get
                Return _Tag
            End Get
        End Property

        ''' <summary>Takes the definition's tag, text, layer and style, placed through the insert's transform.</summary>
        Public Sub SetAttributeFromBlock(definition As AttributeDefinition, blockTransform As Matrix3d)
            ' Only the tag, text, layer, style, height and position are taken. The height is
            ' scaled by the X scale of the transform alone, and the definition's colour is not
            ' copied. AutoCAD's SetAttributeFromBlock also carries over the definition's rotation,
            ' justification and other text settings.
            _Tag = definition._Tag : _TextString = definition._TextString : _Layer = definition._Layer
            _TextStyleName = definition._TextStyleName : _Height = definition._Height * blockTransform.Scale.X
            _Position = blockTransform.Apply(definition._Position)
        End Sub
    End Class
End Namespace
