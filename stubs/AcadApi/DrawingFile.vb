' Part of the AutoCAD stand-in: its drawing files, a plain text form of the in-memory drawing (not
' real DWG files, which the stand-in cannot read).
Imports System.Globalization
Imports System.Text
Imports Autodesk.AutoCAD.DatabaseServices

Namespace AcadStandIn
    ''' <summary>
    ''' A drawing file is a list of sections. [Drawing] gives "Version = AC1015" and the current
    ''' "Layout = Name". Every other section is one object, "[Type number]", followed by "Key = value"
    ''' lines: the object's state fields (named without "_"; a list takes one line per item) and
    ''' "Owner = number" for the block, insert or polyline that holds it. Layers, blocks, layouts and
    ''' page setups (PlotSettings) belong to their table or dictionary without an Owner line.
    ''' </summary>
    Friend Module DrawingFile
        Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture

        Friend Sub Read(db As Database, path As String)
            Dim objects As New List(Of KeyValuePair(Of DBObject, Long))
            Dim current As DBObject = Nothing
            For Each raw In IO.File.ReadAllLines(path)
                Dim line = raw.Trim()
                If line = "" OrElse line.StartsWith("#") Then Continue For
                If line.StartsWith("[") Then
                    Dim head = line.Trim("["c, "]"c).Split(" "c)
                    current = Nothing
                    If head(0) = "Drawing" Then Continue For
                    current = Activator.CreateInstance(GetType(Database).Assembly.GetType("Autodesk.AutoCAD.DatabaseServices." & head(0), True), True)
                    current.Handle = Long.Parse(head(1))
                    objects.Add(New KeyValuePair(Of DBObject, Long)(current, DefaultOwner(current)))
                    Continue For
                End If
                Dim key = line.Substring(0, line.IndexOf("="c)).Trim(), value = line.Substring(line.IndexOf("="c) + 1).Trim()
                If current Is Nothing AndAlso key = "Version" Then
                    db.Version = [Enum].Parse(GetType(DwgVersion), value)
                ElseIf current Is Nothing Then
                    db.CurrentLayout = value
                ElseIf key = "Owner" Then
                    objects(objects.Count - 1) = New KeyValuePair(Of DBObject, Long)(current, Long.Parse(value))
                Else
                    Dim field = DBObject.StateFields(current.GetType()).First(Function(f) f.Name = "_" & key)
                    If TypeOf field.GetValue(current) Is IList Then
                        CType(field.GetValue(current), IList).Add(Parse(field.FieldType.GetGenericArguments()(0), value, db))
                    Else
                        field.SetValue(current, Parse(field.FieldType, value, db))
                    End If
                End If
            Next
            For Each o In objects
                db.Add(o.Key, Nothing, o.Key.Handle)
            Next
            For Each o In objects
                o.Key.OwnerHandle = o.Value
                db.Objects(o.Value).AddOwned(o.Key)
            Next
        End Sub

        Private Function DefaultOwner(obj As DBObject) As Long
            If TypeOf obj Is LayerTableRecord Then Return Database.LayerTableHandle
            If TypeOf obj Is BlockTableRecord Then Return Database.BlockTableHandle
            If TypeOf obj Is Layout Then Return Database.LayoutsHandle
            If TypeOf obj Is PlotSettings Then Return Database.PageSetupsHandle
            Return 0
        End Function

        Private Function Numbers(text As String) As Double()
            Return text.Split(","c).Select(Function(n) Double.Parse(n, Invariant)).ToArray()
        End Function

        Private Function Parse(type As Type, text As String, db As Database) As Object
            If type Is GetType(String) Then Return text
            If type.IsEnum Then Return [Enum].Parse(type, text)
            If type Is GetType(ObjectId) Then Return New ObjectId(db, Long.Parse(text))
            If type Is GetType(Autodesk.AutoCAD.Colors.Color) Then
                Dim c = Numbers(text)
                Return Autodesk.AutoCAD.Colors.Color.FromRgb(c(0), c(1), c(2))
            End If
            If type Is GetType(KeyValuePair(Of String, Object)) Then
                Dim parts = text.Split("|"c)
                Return New KeyValuePair(Of String, Object)(parts(0), Convert.ChangeType(parts(2), System.Type.GetType("System." & parts(1)), Invariant))
            End If
            If type.Namespace = "Autodesk.AutoCAD.Geometry" Then Return Activator.CreateInstance(type, Numbers(text).Cast(Of Object)().ToArray())
            Return Convert.ChangeType(text, type, Invariant)
        End Function

        Private Function Format(value As Object) As String
            Select Case True
                Case TypeOf value Is ObjectId
                    Return CType(value, ObjectId).Handle.ToString()
                Case TypeOf value Is Autodesk.AutoCAD.Colors.Color
                    Dim c = CType(value, Autodesk.AutoCAD.Colors.Color)
                    Return c.R & "," & c.G & "," & c.B
                Case TypeOf value Is KeyValuePair(Of String, Object)
                    Dim p = CType(value, KeyValuePair(Of String, Object))
                    Return p.Key & "|" & p.Value.GetType().Name & "|" & Convert.ToString(p.Value, Invariant)
                Case value.GetType().Namespace = "Autodesk.AutoCAD.Geometry"
                    Return String.Join(",", value.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Select(Function(f) Convert.ToString(f.GetValue(value), Invariant)))
                Case Else
                    Return Convert.ToString(value, Invariant)
            End Select
        End Function

        Private Function Children(obj As DBObject) As IEnumerable(Of ObjectId)
            If TypeOf obj Is SymbolTable Then Return CType(obj, SymbolTable).Records
            If TypeOf obj Is DBDictionary Then Return CType(obj, DBDictionary).Entries.Select(Function(e) e.Value)
            If TypeOf obj Is BlockTableRecord Then Return CType(obj, BlockTableRecord).Entities
            If TypeOf obj Is BlockReference Then Return CType(obj, BlockReference).Attributes
            If TypeOf obj Is Polyline3d Then Return CType(obj, Polyline3d).Vertices
            Return {}
        End Function

        ''' <summary>Writes the objects in the order their owners hold them.</summary>
        Friend Sub Write(db As Database, path As String, version As DwgVersion)
            ' The version given only fills the Version line, which Read later parses back into
            ' Database.Version; the rest of the text is laid out the same for every version,
            ' whereas a DWG that AutoCAD saves in a given version takes that version's own format.
            Dim text As New StringBuilder()
            text.AppendLine("# Drawing of the AutoCAD stand-in: a text form, not a real DWG file (see README).")
            text.AppendLine("[Drawing]").AppendLine("Version = " & version.ToString()).AppendLine("Layout = " & db.CurrentLayout)
            Dim visit As Action(Of DBObject) = Nothing
            visit = Sub(obj)
                        For Each child In Children(obj).Where(Function(c) c.IsValid)
                            Dim o = child.Resolve()
                            text.AppendLine().AppendLine("[" & o.GetType().Name & " " & o.Handle & "]")
                            If DefaultOwner(o) = 0 Then text.AppendLine("Owner = " & o.OwnerHandle)
                            For Each field In DBObject.StateFields(o.GetType()).Where(Function(f) f.Name.StartsWith("_") AndAlso f.GetValue(o) IsNot Nothing)
                                Dim items = If(TypeOf field.GetValue(o) Is IList, CType(field.GetValue(o), IEnumerable).Cast(Of Object)(), {field.GetValue(o)})
                                For Each item In items
                                    text.AppendLine(field.Name.Substring(1) & " = " & Format(item))
                                Next
                            Next
                            visit(o)
                        Next
                    End Sub
            For Each root In {Database.LayerTableHandle, Database.BlockTableHandle, Database.LayoutsHandle, Database.PageSetupsHandle}
                visit(db.Objects(root))
            Next
            IO.File.WriteAllText(path, text.ToString())
        End Sub
    End Module
End Namespace
