' Stand-in for AutoCAD's COM interop (Autodesk.AutoCAD.Interop and .Interop.Common): not AutoCAD,
' only what the plug-in calls, as plain classes over the same in-memory drawings as the .NET API.
' A COM object's ObjectID is the number that its ObjectId prints.
Imports System.Runtime.InteropServices
Imports AcadStandIn
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Interop.Common

Namespace Autodesk.AutoCAD.Interop

    Public Class AcadApplication
        Friend Sub New()
        End Sub

        Public ReadOnly Property ActiveDocument As AcadDocument
            Get
                Dim doc = Core.Application.DocumentManager.MdiActiveDocument
                If doc Is Nothing Then Throw New COMException("No drawing is open.")
                Return doc.Com
            End Get
        End Property

        ''' <summary>Records the window on the active drawing: lower left and upper right corners.</summary>
        Public Sub ZoomWindow(lowerLeft As Object, upperRight As Object)
            ' Only stores the two corners in View, whereas AutoCAD's ZoomWindow changes the
            ' displayed view itself.
            ActiveDocument.View = {lowerLeft, upperRight}
        End Sub
    End Class

    Public Class AcadDocument
        Friend ReadOnly Doc As Document
        Friend ReadOnly Sets As AcadSelectionSets
        Friend View As Object()
        Friend ActiveSpaceValue As AcActiveSpace
        Private ReadOnly commandUtility As New AcadUtility()

        Friend Sub New(doc As Document)
            Me.Doc = doc
            Sets = New AcadSelectionSets(doc.Db)
        End Sub

        Public ReadOnly Property SelectionSets As AcadSelectionSets
            Get
                Return Sets
            End Get
        End Property

        Public ReadOnly Property Blocks As AcadTable(Of AcadBlock)
            Get
                Return New AcadTable(Of AcadBlock)(Doc.Db.BlockTable)
            End Get
        End Property

        Public ReadOnly Property Layers As AcadTable(Of AcadLayer)
            Get
                Return New AcadTable(Of AcadLayer)(Doc.Db.LayerTable)
            End Get
        End Property

        Public ReadOnly Property Layouts As AcadLayouts
            Get
                Return New AcadLayouts(Doc.Db)
            End Get
        End Property

        Public ReadOnly Property ActiveLayout As AcadLayout
            Get
                Return New AcadLayout(Doc.Db.Layout(Doc.Db.CurrentLayout))
            End Get
        End Property

        Public ReadOnly Property ModelSpace As AcadModelSpace
            Get
                Return New AcadModelSpace(Doc.Db.BlockTable(BlockTableRecord.ModelSpace).Resolve())
            End Get
        End Property

        Public ReadOnly Property Utility As AcadUtility
            Get
                Return commandUtility
            End Get
        End Property

        Public ReadOnly Property Application As AcadApplication
            Get
                Return ApplicationServices.Application.AcadApplication
            End Get
        End Property

        ''' <summary>The drawing's file name without its folder.</summary>
        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(Doc.Path)
            End Get
        End Property

        Public WriteOnly Property ActiveSpace As AcActiveSpace
            Set(value As AcActiveSpace)
                ActiveSpaceValue = value
            End Set
        End Property

        ''' <summary>Hands the command line to the host, which runs it after the current command.</summary>
        Public Sub SendCommand(command As String)
            CommandLine.Queued.Enqueue(command)
        End Sub

        Public Function ObjectIdToObject(objectID As Long) As Object
            Return AcadObject.Wrap(New ObjectId(Doc.Db, objectID).Resolve())
        End Function

        Public Sub SetVariable(name As String, value As Object)
            ' Any name and value are stored as given, whereas AutoCAD's SetVariable throws for an
            ' unknown variable, a read-only one or a value of the wrong type.
            Doc.Db.Variables(name.ToUpperInvariant()) = value
        End Sub
    End Class

    Public Class AcadSelectionSets
        Friend ReadOnly Sets As New Dictionary(Of String, AcadSelectionSet)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly Db As Database

        Friend Sub New(db As Database)
            Me.Db = db
        End Sub

        ''' <summary>A name already taken in the drawing is refused.</summary>
        Public Function Add(name As String) As AcadSelectionSet
            If Sets.ContainsKey(name) Then Throw New COMException("Duplicate record name.")
            Sets(name) = New AcadSelectionSet(Me, name)
            Return Sets(name)
        End Function
    End Class

    Public Class AcadSelectionSet
        Private ReadOnly owner As AcadSelectionSets
        Private ReadOnly name As String
        Private ReadOnly items As New List(Of ObjectId)

        Friend Sub New(owner As AcadSelectionSets, name As String)
            Me.owner = owner : Me.name = name
        End Sub

        Public Sub Clear()
            items.Clear()
        End Sub

        ''' <summary>acSelectionSetAll: every entity of every space, kept by the DXF types of group code 0.</summary>
        Public Sub [Select](mode As AcSelect, Optional point1 As Object = Nothing, Optional point2 As Object = Nothing, Optional filterType As Object = Nothing, Optional filterData As Object = Nothing)
            ' mode, point1 and point2 are never read, so every mode selects as acSelectionSetAll
            ' does, while AutoCAD's Select picks by window, crossing, last, previous or all
            ' according to mode.
            Dim codes = CType(If(filterType, New Short() {}), Array), values = CType(If(filterData, New Object() {}), Array)
            Dim filter = New EditorInput.SelectionFilter(Enumerable.Range(0, codes.Length).Select(Function(i) New TypedValue(CInt(codes.GetValue(i)), values.GetValue(i))).ToArray())
            For Each layoutSpace As ObjectId In owner.Db.BlockTable.Records.Where(Function(r) r.IsValid AndAlso CType(r.Resolve(), BlockTableRecord)._LayoutId.IsValid)
                items.AddRange(CType(layoutSpace.Resolve(), BlockTableRecord).Entities.Where(Function(e) e.IsValid AndAlso filter.Accepts(e.Resolve())))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Function Item(index As Object) As AcadEntity
            Return AcadObject.Wrap(items(CInt(index)).Resolve())
        End Function

        Public Sub Delete()
            owner.Sets.Remove(name)
        End Sub
    End Class

    ''' <summary>Points are read from the command line; an empty answer is asked again after InitializeUserInput(1), a cancel throws.</summary>
    Public Class AcadUtility
        Private bits As Integer

        Friend Sub New()
        End Sub

        Public Sub InitializeUserInput(bits As Integer, Optional keyWordList As Object = Nothing)
            ' Only bit 1 (no empty answer) has any effect later, and keyWordList is dropped,
            ' whereas in AutoCAD the other bits and the keywords also shape the next input call.
            Me.bits = bits
        End Sub

        Public Function GetPoint(Optional point As Object = Nothing, Optional prompt As Object = Nothing) As Object
            Try
                Do
                    ' The point argument is never used here, whereas AutoCAD draws a rubber-band
                    ' line from that base point while asking.
                    Dim answer = CommandLine.Ask(CStr(If(prompt, "")))
                    If answer IsNot Nothing AndAlso answer.Trim() = "" AndAlso (bits And 1) = 1 Then Continue Do
                    If CommandLine.Cancelled(answer) Then Throw New COMException("User input is cancelled.")
                    Dim p = CommandLine.ParsePoint(answer)
                    If p.HasValue Then Return New Double() {p.Value.X, p.Value.Y, p.Value.Z}
                    CommandLine.Write(vbLf & "Invalid point.")
                Loop
            Finally
                bits = 0
            End Try
        End Function

        Public Sub Prompt(message As String)
            CommandLine.Write(message)
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.Interop.Common

    Public Enum ACAD_COLOR
        acGreen = 3
    End Enum

    Public Enum AcSelect
        acSelectionSetAll = 5
    End Enum

    Public Enum AcActiveSpace
        acModelSpace = 1
    End Enum

    Public Enum AcPlotPaperUnits
        acInches = 0
        acMillimeters = 1
    End Enum

    Public Class AcadObject
        Friend ReadOnly Obj As DBObject

        Friend Sub New(obj As DBObject)
            Me.Obj = obj
        End Sub

        Friend Shared Function Wrap(obj As DBObject) As AcadObject
            If TypeOf obj Is BlockReference Then Return New AcadBlockReference(obj)
            If TypeOf obj Is DBPoint Then Return New AcadPoint(obj)
            If TypeOf obj Is Polyline Then Return New AcadLWPolyline(obj)
            If TypeOf obj Is MLeader Then Return New AcadMLeader(obj)
            If TypeOf obj Is BlockTableRecord Then Return New AcadBlock(obj)
            If TypeOf obj Is LayerTableRecord Then Return New AcadLayer(obj)
            If TypeOf obj Is Entity Then Return New AcadEntity(obj)
            Return New AcadObject(obj)
        End Function

        ''' <summary>"AcDb" and the class: AcDbBlockReference, AcDbLine, AcDbPoint, ...</summary>
        Public ReadOnly Property ObjectName As String
            Get
                Return "AcDb" & Text.RegularExpressions.Regex.Replace(Obj.GetType().Name, "^DB", "")
            End Get
        End Property

        Public ReadOnly Property ObjectID As Long
            Get
                ' Gives the object's handle number, whereas AutoCAD's ObjectID is the session
                ' object id, which is separate from the handle.
                Return Obj.Handle
            End Get
        End Property

        Public Overridable Sub Delete()
            Obj.IsErased = True
        End Sub
    End Class

    Public Class AcadEntity
        Inherits AcadObject

        Friend Sub New(obj As DBObject)
            MyBase.New(obj)
        End Sub

        Public Sub Highlight(highlightFlag As Boolean)
            CType(Obj, Entity).Highlighted = highlightFlag
        End Sub
    End Class

    Public Class AcadBlockReference
        Inherits AcadEntity

        Friend Sub New(obj As DBObject)
            MyBase.New(obj)
        End Sub

        Private ReadOnly Property Insert As BlockReference
            Get
                Return Obj
            End Get
        End Property

        Public ReadOnly Property EffectiveName As String
            Get
                Return Insert.Definition.Name
            End Get
        End Property

        Public ReadOnly Property InsertionPoint As Object
            Get
                Return New Double() {Insert._Position.X, Insert._Position.Y, Insert._Position.Z}
            End Get
        End Property

        Public ReadOnly Property XScaleFactor As Double
            Get
                Return Insert._ScaleFactors.X
            End Get
        End Property

        Public ReadOnly Property YScaleFactor As Double
            Get
                Return Insert._ScaleFactors.Y
            End Get
        End Property

        Public ReadOnly Property ZScaleFactor As Double
            Get
                Return Insert._ScaleFactors.Z
            End Get
        End Property

        Public ReadOnly Property Rotation As Double
            Get
                Return Insert._Rotation
            End Get
        End Property

        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Return Insert.IsDynamicBlock
            End Get
        End Property

        Public ReadOnly Property HasAttributes As Boolean
            Get
                Return Insert.AttributeCollection.Any()
            End Get
        End Property

        ''' <summary>A 0-based array of the insert's dynamic properties.</summary>
        Public Function GetDynamicBlockProperties() As Object
            Return Insert.DynamicBlockReferencePropertyCollection.Select(Function(p) New AcadDynamicBlockReferenceProperty(p.PropertyName, p.Value)).ToArray()
        End Function
    End Class

    Public Class AcadDynamicBlockReferenceProperty
        Private ReadOnly name As String
        Private ReadOnly propertyValue As Object

        Friend Sub New(name As String, value As Object)
            Me.name = name : propertyValue = value
        End Sub

        Public ReadOnly Property PropertyName As String
            Get
                Return name
            End Get
        End Property

        Public ReadOnly Property Value As Object
            Get
                Return propertyValue
            End Get
        End Property
    End Class

    Public Class AcadMLeader
        Inherits AcadEntity

        Friend Sub New(obj As DBObject)
            MyBase.New(obj)
        End Sub

        Public WriteOnly Property TextString As String
            Set(value As String)
                CType(Obj, MLeader)._Contents = value
            End Set
        End Property

        Public WriteOnly Property Color As ACAD_COLOR
            Set(value As ACAD_COLOR)
                CType(Obj, MLeader)._ColorIndex = value
            End Set
        End Property

        ''' <summary>
        ''' Does nothing in this stub, whereas AutoCAD's Update redraws the entity.
        ''' </summary>
        Public Sub Update()
        End Sub
    End Class

    Public Class AcadPoint
        Inherits AcadEntity

        Friend Sub New(obj As DBObject)
            MyBase.New(obj)
        End Sub

        Public WriteOnly Property Coordinates As Object
            Set(value As Object)
                CType(Obj, DBPoint)._Position = New Point3d(value(0), value(1), value(2))
            End Set
        End Property
    End Class

    Public Class AcadLWPolyline
        Inherits AcadEntity

        Friend Sub New(obj As DBObject)
            MyBase.New(obj)
        End Sub

        Public WriteOnly Property Elevation As Double
            Set(value As Double)
                CType(Obj, Polyline)._Elevation = value
            End Set
        End Property

        ''' <summary>One line per segment, in the polyline's space and layer; the polyline stays.</summary>
        Public Function Explode() As Object
            Dim pline = CType(Obj, Polyline)
            Dim space = CType(pline.Db.Objects(pline.OwnerHandle), BlockTableRecord)
            Dim last = pline.NumberOfVertices - If(pline._Closed, 0, 1)
            ' Every segment becomes a Line and only the layer is copied, whereas AutoCAD's Explode
            ' gives an arc for a bulged segment and carries over the other properties such as
            ' color and linetype.
            Return Enumerable.Range(1, Math.Max(last, 0)).Select(Function(i) Wrap(space.AppendEntity(New Line(pline.GetPoint3dAt(i - 1), pline.GetPoint3dAt(i Mod pline.NumberOfVertices)) With {._Layer = pline._Layer}).Resolve())).ToArray()
        End Function
    End Class

    Public Class AcadBlock
        Inherits AcadObject

        Friend Sub New(obj As DBObject)
            MyBase.New(obj)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return CType(Obj, BlockTableRecord).Name
            End Get
        End Property

        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Return CType(Obj, BlockTableRecord).IsDynamicBlock
            End Get
        End Property
    End Class

    Public Class AcadLayer
        Inherits AcadObject

        Friend Sub New(obj As DBObject)
            MyBase.New(obj)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return CType(Obj, LayerTableRecord).Name
            End Get
        End Property
    End Class

    ''' <summary>The drawing's blocks or layers, walked by index 0 to Count - 1.</summary>
    Public Class AcadTable(Of TItem As AcadObject)
        Private ReadOnly records As List(Of ObjectId)

        Friend Sub New(table As SymbolTable)
            records = table.Records.Where(Function(r) r.IsValid).ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return records.Count
            End Get
        End Property

        Public Function Item(index As Object) As TItem
            ' Only a position works here, since a block or layer name fails in CInt, whereas
            ' AutoCAD's Blocks and Layers also accept a name as index.
            Return AcadObject.Wrap(records(CInt(index)).Resolve())
        End Function
    End Class

    Public Class AcadLayout
        Inherits AcadObject

        Friend Sub New(obj As DBObject)
            MyBase.New(obj)
        End Sub

        Private ReadOnly Property Layout As Layout
            Get
                Return Obj
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Layout.LayoutName
            End Get
        End Property

        ''' <summary>Moving a sheet to a position shifts the sheets after it; Model stays at 0.</summary>
        Public Property TabOrder As Integer
            Get
                Return Layout.TabOrder
            End Get
            Set(value As Integer)
                Dim sheets = New AcadLayouts(Layout.Db).All().Where(Function(l) Not l._ModelType AndAlso l IsNot Layout).OrderBy(Function(l) l.TabOrder).ToList()
                sheets.Insert(Math.Max(0, Math.Min(value - 1, sheets.Count)), Layout)
                For i = 0 To sheets.Count - 1
                    sheets(i).TabOrder = i + 1
                Next
            End Set
        End Property

        Public Property StyleSheet As String
            Get
                Return Layout.CurrentStyleSheet
            End Get
            Set(value As String)
                Layout._CurrentStyleSheet = value
            End Set
        End Property

        Public Property CanonicalMediaName As String
            Get
                Return Layout.CanonicalMediaName
            End Get
            Set(value As String)
                Layout.SetMedia(value)
            End Set
        End Property

        Public Sub GetPaperSize(ByRef Width As Double, ByRef Height As Double)
            Dim paper = PlotSettings.PaperSize(Layout.CanonicalMediaName)
            Width = paper.Width : Height = paper.Height
        End Sub

        Public ReadOnly Property PaperUnits As AcPlotPaperUnits
            Get
                Return Layout.PlotPaperUnits
            End Get
        End Property

        ''' <summary>Model cannot be deleted; deleting the current sheet makes Model current.</summary>
        Public Overrides Sub Delete()
            If Layout._ModelType Then Throw New COMException("Model cannot be deleted.")
            If String.Equals(Layout.Db.CurrentLayout, Layout.LayoutName, StringComparison.OrdinalIgnoreCase) Then Layout.Db.CurrentLayout = "Model"
            Layout._BlockTableRecordId.Resolve().IsErased = True
            MyBase.Delete()
        End Sub
    End Class

    ''' <summary>The layouts in dictionary order: Model first.</summary>
    Public Class AcadLayouts
        Private ReadOnly db As Database

        Friend Sub New(db As Database)
            Me.db = db
        End Sub

        Friend Function All() As List(Of Layout)
            Return db.Layouts.Entries.Where(Function(e) e.Value.IsValid).Select(Function(e) CType(e.Value.Resolve(), Layout)).ToList()
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return All().Count
            End Get
        End Property

        ''' <summary>By position, or by name for a text that is not a number.</summary>
        Public Function Item(index As Object) As AcadLayout
            ' A text that looks like a number is taken as a position here, whereas AutoCAD takes
            ' any string index as a layout name.
            If TypeOf index Is String AndAlso Not IsNumeric(index) Then Return New AcadLayout(db.Layout(index))
            Return New AcadLayout(All()(CInt(index)))
        End Function
    End Class

    Public Class AcadModelSpace
        Implements IEnumerable
        Private ReadOnly space As BlockTableRecord

        Friend Sub New(space As BlockTableRecord)
            Me.space = space
        End Sub

        ''' <summary>Inserts the named block with its attributes; a missing block is refused.</summary>
        Public Function InsertBlock(insertionPoint As Object, name As String, xScale As Double, yScale As Double, zScale As Double, rotation As Double, Optional password As Object = Nothing) As AcadBlockReference
            ' name is only looked up in the block table and password is ignored, whereas AutoCAD's
            ' InsertBlock also accepts a drawing file path and uses the password for it.
            Dim insert = New BlockReference(New Point3d(insertionPoint(0), insertionPoint(1), insertionPoint(2)), space.Db.BlockTable(name)) With {.ScaleFactors = New Scale3d(xScale, yScale, zScale), .Rotation = rotation}
            space.AppendEntity(insert)
            For Each id As ObjectId In insert.Definition
                Dim definition = TryCast(id.Resolve(), AttributeDefinition)
                If definition Is Nothing OrElse definition.Constant Then Continue For
                Dim attribute = New AttributeReference()
                attribute.SetAttributeFromBlock(definition, insert.BlockTransform)
                insert.AttributeCollection.AppendAttribute(attribute)
            Next
            Return AcadObject.Wrap(insert)
        End Function

        Public Function AddPoint(point As Object) As AcadPoint
            Return AcadObject.Wrap(space.AppendEntity(New DBPoint(New Point3d(point(0), point(1), point(2)))).Resolve())
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return space.Entities.Where(Function(e) e.IsValid).Select(Function(e) AcadObject.Wrap(e.Resolve())).ToList().GetEnumerator()
        End Function
    End Class
End Namespace
