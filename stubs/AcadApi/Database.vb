' Stand-in for AutoCAD's API (Autodesk.AutoCAD.DatabaseServices: the drawing database, ids,
' transactions, tables and dictionaries): not AutoCAD, only what the plug-in calls, working on an
' in-memory drawing.
Imports System.Reflection
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
    End Enum

    Public Enum FileOpenMode
        OpenForReadAndAllShare = 3
        OpenForReadAndWriteNoShare = 1
    End Enum

    Public Enum DuplicateRecordCloning
        Ignore = 1
    End Enum

    Public Enum DwgVersion
        AC1015
        AC1018
        AC1021
        AC1024
        AC1032
    End Enum

    Public Enum DxfCode
        Start = 0
    End Enum

    Public Enum Intersect
        OnBothOperands = 0
    End Enum

    ''' <summary>An object of a database: "(n)" prints its number, which is also its COM ObjectID.</summary>
    Public Structure ObjectId
        Friend ReadOnly Db As Database
        Friend ReadOnly Handle As Long

        Friend Sub New(db As Database, handle As Long)
            Me.Db = db : Me.Handle = handle
        End Sub

        Public ReadOnly Property IsValid As Boolean
            Get
                Return Db IsNot Nothing AndAlso Db.Objects.ContainsKey(Handle) AndAlso Not Db.Objects(Handle).IsErased
            End Get
        End Property

        Public ReadOnly Property ObjectClass As RXClass
            Get
                Return RXObject.GetClass(Resolve().GetType())
            End Get
        End Property

        ''' <summary>Opens the object without a transaction; changes stay when it is disposed.</summary>
        Public Function Open(mode As OpenMode) As DBObject
            Dim obj = Resolve()
            If mode = OpenMode.ForWrite Then Db.CheckLock()
            Return obj
        End Function

        ''' <summary>Opens the object in the top transaction of its own database.</summary>
        Public Function GetObject(mode As OpenMode) As DBObject
            If Db Is Nothing OrElse Db.Transactions.Count = 0 Then Throw New Runtime.Exception("eNoActiveTransactions")
            Return Db.Transactions.Last().GetObject(Me, mode)
        End Function

        Friend Function Resolve() As DBObject
            If Db Is Nothing OrElse Not Db.Objects.ContainsKey(Handle) Then Throw New Runtime.Exception("eNullObjectId")
            If Db.Objects(Handle).IsErased Then Throw New Runtime.Exception("eWasErased")
            Return Db.Objects(Handle)
        End Function

        Public Overrides Function ToString() As String
            Return "(" & Handle & ")"
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is ObjectId AndAlso CType(obj, ObjectId).Db Is Db AndAlso CType(obj, ObjectId).Handle = Handle
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Handle.GetHashCode()
        End Function
    End Structure

    Public NotInheritable Class ObjectIdCollection
        Implements IEnumerable(Of ObjectId)
        Private ReadOnly ids As New List(Of ObjectId)

        Public Function Add(id As ObjectId) As Integer
            ids.Add(id)
            Return ids.Count - 1
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return ids.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As ObjectId
            Get
                Return ids(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return ids.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return ids.GetEnumerator()
        End Function
    End Class

    Public NotInheritable Class IdMapping
    End Class

    ''' <summary>
    ''' The drawing database. Its tables and dictionaries have the fixed numbers 1001 to 1004; the
    ''' drawing's own objects are numbered from 1100 up.
    ''' </summary>
    Public NotInheritable Class Database
        Inherits DisposableWrapper
        Friend Const BlockTableHandle As Long = 1001, LayerTableHandle As Long = 1002, LayoutsHandle As Long = 1003, PageSetupsHandle As Long = 1004
        Friend ReadOnly Objects As New Dictionary(Of Long, DBObject)
        Friend ReadOnly Transactions As New List(Of Transaction)
        Friend ReadOnly Variables As New Dictionary(Of String, Object)
        Friend Version As DwgVersion = DwgVersion.AC1032
        Friend CurrentLayout As String = "Model"
        Friend Document As ApplicationServices.Document
        Private nextHandle As Long = 1100

        ''' <summary>
        ''' Only the block and layer tables and the layout and plot settings dictionaries are built
        ''' here, unlike an AutoCAD database, which also has text style, linetype and other tables;
        ''' noDocument is ignored.
        ''' </summary>
        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            Add(New BlockTable(), Nothing, BlockTableHandle)
            Add(New LayerTable(), Nothing, LayerTableHandle)
            Add(New DBDictionary(), Nothing, LayoutsHandle)
            Add(New DBDictionary(), Nothing, PageSetupsHandle)
            If buildDefaultDrawing Then
                LayerTable.Add(New LayerTableRecord With {.Name = "0"})
                For Each name In {"Model", "Layout1"}
                    Dim space = New BlockTableRecord With {.Name = If(name = "Model", BlockTableRecord.ModelSpace, "*Paper_Space")}
                    BlockTable.Add(space)
                    Dim layout = New Layout With {.LayoutName = name, .TabOrder = If(name = "Model", 0, 1), ._ModelType = (name = "Model")}
                    layout.AddToLayoutDictionary(Me, space.ObjectId)
                Next
            End If
        End Sub

        Friend ReadOnly Property BlockTable As BlockTable
            Get
                Return Objects(BlockTableHandle)
            End Get
        End Property

        Friend ReadOnly Property LayerTable As LayerTable
            Get
                Return Objects(LayerTableHandle)
            End Get
        End Property

        Friend ReadOnly Property Layouts As DBDictionary
            Get
                Return Objects(LayoutsHandle)
            End Get
        End Property

        Friend ReadOnly Property PageSetups As DBDictionary
            Get
                Return Objects(PageSetupsHandle)
            End Get
        End Property

        Friend Function Layout(name As String) As Layout
            Return Layouts.GetAt(name).Resolve()
        End Function

        ''' <summary>A drawing open in a document is written only while the document is locked (a command locks it for its run).</summary>
        Friend Sub CheckLock()
            If Document IsNot Nothing AndAlso Document.Locks = 0 Then Throw New Runtime.Exception("eLockViolation")
        End Sub

        ''' <summary>Gives obj a number (its own, or the next free one) and hands it to its owner.</summary>
        Friend Function Add(obj As DBObject, owner As DBObject, Optional handle As Long = 0) As ObjectId
            If handle = 0 Then handle = nextHandle
            nextHandle = Math.Max(nextHandle, handle + 1)
            obj.Db = Me : obj.Handle = handle : obj.IsErased = False
            obj.OwnerHandle = If(owner Is Nothing, 0, owner.Handle)
            Objects(handle) = obj
            If owner IsNot Nothing Then owner.AddOwned(obj)
            Return obj.ObjectId
        End Function

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return New TransactionManager(Me)
            End Get
        End Property

        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return New ObjectId(Me, BlockTableHandle)
            End Get
        End Property

        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return New ObjectId(Me, LayerTableHandle)
            End Get
        End Property

        Public ReadOnly Property LayoutDictionaryId As ObjectId
            Get
                Return New ObjectId(Me, LayoutsHandle)
            End Get
        End Property

        Public ReadOnly Property PlotSettingsDictionaryId As ObjectId
            Get
                Return New ObjectId(Me, PageSetupsHandle)
            End Get
        End Property

        ''' <summary>The block record of the current layout: model space while "Model" is current.</summary>
        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                Return Layout(CurrentLayout).BlockTableRecordId
            End Get
        End Property

        Public ReadOnly Property OriginalFileVersion As DwgVersion
            Get
                Return Version
            End Get
        End Property

        ''' <summary>
        ''' The mode, allowCPConversion and password arguments are ignored in this stub; AutoCAD
        ''' honours them, for example keeping the file locked against other writers under
        ''' OpenForReadAndWriteNoShare.
        ''' </summary>
        Public Sub ReadDwgFile(fileName As String, mode As FileOpenMode, allowCPConversion As Boolean, password As String)
            AcadStandIn.DrawingFile.Read(Me, fileName)
        End Sub

        Public Sub SaveAs(fileName As String, version As DwgVersion)
            AcadStandIn.DrawingFile.Write(Me, fileName, version)
        End Sub

        ''' <summary>Copies the objects into owner, a block record of this database.</summary>
        Public Sub DeepCloneObjects(ids As ObjectIdCollection, owner As ObjectId, mapping As IdMapping, deferTranslation As Boolean)
            ' The mapping stays empty and deferTranslation is ignored here, unlike AutoCAD, which
            ' records each source id with its clone's id in the mapping.
            For Each id In ids
                id.Resolve().CloneInto(Me, owner.Resolve())
            Next
        End Sub

        ''' <summary>
        ''' Copies the objects of this database into owner, a block record of another one. Layers and
        ''' blocks the target has under the same name are kept; the missing ones are brought over.
        ''' </summary>
        Public Sub WblockCloneObjects(ids As ObjectIdCollection, owner As ObjectId, mapping As IdMapping, cloning As DuplicateRecordCloning, deferTranslation As Boolean)
            ' The mapping stays empty and cloning is ignored in this stub, unlike AutoCAD, which
            ' fills the mapping with each source id and its clone's id and handles same-name
            ' records as cloning says.
            For Each id In ids
                id.Resolve().CloneInto(owner.Db, owner.Resolve())
            Next
        End Sub

        ''' <summary>The target's record of the same name as record, copied over when it has none.</summary>
        Friend Function RecordFor(record As SymbolTableRecord) As ObjectId
            Dim table As SymbolTable = If(TypeOf record Is LayerTableRecord, LayerTable, BlockTable)
            If Not table.Has(record.Name) Then Return record.CloneInto(Me, table).ObjectId
            Return table(record.Name)
        End Function
    End Class

    Public Class TransactionManager
        Friend ReadOnly Db As Database

        Friend Sub New(db As Database)
            Me.Db = db
        End Sub

        Public Function StartTransaction() As Transaction
            Return New Transaction(Db)
        End Function
    End Class

    ''' <summary>
    ''' Objects opened for write keep their earlier state here: Abort (or Dispose without Commit)
    ''' puts it back and erases the objects added. An inner transaction's Commit hands both to the
    ''' outer one, so the outer transaction decides in the end.
    ''' </summary>
    Public NotInheritable Class Transaction
        Inherits DisposableWrapper
        Private ReadOnly db As Database
        Private ReadOnly before As New List(Of KeyValuePair(Of DBObject, DBObject))
        Private ReadOnly created As New List(Of DBObject)
        Private ended As Boolean

        Friend Sub New(db As Database)
            Me.db = db
            db.Transactions.Add(Me)
        End Sub

        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Dim obj = id.Resolve()
            ' An object opened for read can still be changed in this stub, and such a change is
            ' not undone by Abort, unlike AutoCAD, which throws eNotOpenForWrite on that change.
            If mode = OpenMode.ForWrite Then db.CheckLock() : Record(obj)
            Return obj
        End Function

        Friend Sub Record(obj As DBObject)
            If created.Contains(obj) OrElse before.Any(Function(b) b.Key Is obj) Then Return
            before.Add(New KeyValuePair(Of DBObject, DBObject)(obj, obj.Snapshot()))
        End Sub

        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
            If add Then created.Add(obj)
        End Sub

        Public Sub Commit()
            Finish()
            If db.Transactions.Count = 0 Then Return
            Dim outer = db.Transactions.Last()
            For Each b In before
                If Not outer.created.Contains(b.Key) AndAlso Not outer.before.Any(Function(o) o.Key Is b.Key) Then outer.before.Add(b)
            Next
            outer.created.AddRange(created)
        End Sub

        Public Sub Abort()
            Finish()
            For i = before.Count - 1 To 0 Step -1
                before(i).Key.Restore(before(i).Value)
            Next
            For Each obj In created
                obj.IsErased = True
            Next
        End Sub

        Private Sub Finish()
            If ended Then Throw New Runtime.Exception("eNotTopTransaction")
            ended = True
            db.Transactions.Remove(Me)
        End Sub

        Public Overrides Sub Dispose()
            If Not ended Then Abort()
        End Sub
    End Class

    ''' <summary>
    ''' An object of the drawing. Fields whose names start with "_" are its state: transactions copy
    ''' them to undo changes, cloning copies them, and drawing files store them under the name
    ''' without "_".
    ''' </summary>
    Public MustInherit Class DBObject
        Inherits RXObject
        Friend Db As Database
        Friend Handle As Long
        Friend OwnerHandle As Long
        Friend IsErased As Boolean

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return New ObjectId(Db, Handle)
            End Get
        End Property

        Public Sub UpgradeOpen()
            If Db IsNot Nothing Then Db.CheckLock()
            If Db IsNot Nothing AndAlso Db.Transactions.Count > 0 Then Db.Transactions.Last().Record(Me)
        End Sub

        ''' <summary>
        ''' Empty in this stub: objects carry no open mode, so the object stays writable, unlike
        ''' AutoCAD, where changing it after a downgrade throws.
        ''' </summary>
        Public Sub DowngradeOpen()
        End Sub

        ''' <summary>Takes an object that names this one as its owner.</summary>
        Friend Overridable Sub AddOwned(obj As DBObject)
            Throw New Runtime.Exception("eNotApplicable")
        End Sub

        ''' <summary>The name a dictionary keeps this object under.</summary>
        Friend Overridable ReadOnly Property DictionaryKey As String
            Get
                Return Nothing
            End Get
        End Property

        Friend Shared Function StateFields(type As Type) As IEnumerable(Of FieldInfo)
            Dim fields As New List(Of FieldInfo)
            Do While type IsNot GetType(RXObject)
                fields.InsertRange(0, type.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly))
                type = type.BaseType
            Loop
            Return fields
        End Function

        ''' <summary>A copy of this object with copies of its lists.</summary>
        Friend Function Snapshot() As DBObject
            Dim copy = CType(MemberwiseClone(), DBObject)
            For Each field In StateFields(Me.GetType()).Where(Function(f) TypeOf f.GetValue(copy) Is ICollection)
                field.SetValue(copy, Activator.CreateInstance(field.FieldType, field.GetValue(copy)))
            Next
            Return copy
        End Function

        Friend Sub Restore(state As DBObject)
            For Each field In StateFields(Me.GetType())
                field.SetValue(Me, field.GetValue(state))
            Next
        End Sub

        ''' <summary>A copy of this object added to target under owner.</summary>
        Friend Overridable Function CloneInto(target As Database, owner As DBObject) As DBObject
            Dim copy = Snapshot()
            target.Add(copy, owner)
            Return copy
        End Function
    End Class

    Public NotInheritable Class DBDictionary
        Inherits DBObject
        Friend Entries As New List(Of KeyValuePair(Of String, ObjectId))

        Private Function IndexOf(key As String) As Integer
            Return Entries.FindIndex(Function(e) String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase) AndAlso e.Value.IsValid)
        End Function

        Public Function Contains(key As String) As Boolean
            Return IndexOf(key) >= 0
        End Function

        Public Function GetAt(key As String) As ObjectId
            If Not Contains(key) Then Throw New Runtime.Exception("eKeyNotFound")
            Return Entries(IndexOf(key)).Value
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Entries.Where(Function(e) e.Value.IsValid).Count()
            End Get
        End Property

        Friend Sub SetAt(key As String, id As ObjectId)
            Dim i = IndexOf(key)
            If i < 0 Then Entries.Add(New KeyValuePair(Of String, ObjectId)(key, id)) Else Entries(i) = New KeyValuePair(Of String, ObjectId)(key, id)
        End Sub

        Friend Sub Rename(oldKey As String, newKey As String)
            Dim i = IndexOf(oldKey)
            Entries(i) = New KeyValuePair(Of String, ObjectId)(newKey, Entries(i).Value)
        End Sub

        Friend Overrides Sub AddOwned(obj As DBObject)
            SetAt(obj.DictionaryKey, obj.ObjectId)
        End Sub
    End Class

    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable
        Friend Records As New List(Of ObjectId)

        Private Function Find(name As String) As ObjectId
            Return Records.FirstOrDefault(Function(r) r.IsValid AndAlso String.Equals(CType(r.Resolve(), SymbolTableRecord).Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function Has(name As String) As Boolean
            Return Find(name).IsValid
        End Function

        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                If Not Has(name) Then Throw New Runtime.Exception("eKeyNotFound")
                Return Find(name)
            End Get
        End Property

        Public Function Add(record As SymbolTableRecord) As ObjectId
            If Has(record.Name) Then Throw New Runtime.Exception("eDuplicateRecordName")
            Return Db.Add(record, Me)
        End Function

        Friend Overrides Sub AddOwned(obj As DBObject)
            Records.Add(obj.ObjectId)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Records.Where(Function(r) r.IsValid).ToList().GetEnumerator()
        End Function
    End Class

    Public NotInheritable Class BlockTable
        Inherits SymbolTable
    End Class

    Public NotInheritable Class LayerTable
        Inherits SymbolTable
    End Class

    Public MustInherit Class SymbolTableRecord
        Inherits DBObject
        Friend _Name As String = ""

        Public Property Name As String
            Get
                Return _Name
            End Get
            Set(value As String)
                _Name = value
            End Set
        End Property
    End Class

    ''' <summary>A block: model space, a layout's paper space, or a block definition.</summary>
    Public NotInheritable Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable
        Friend _IsDynamicBlock As Boolean
        Friend _LayoutId As ObjectId
        ''' <summary>Dynamic parameters: name and default value; the value's type is the parameter's.</summary>
        Friend _Parameter As New List(Of KeyValuePair(Of String, Object))
        Friend Entities As New List(Of ObjectId)

        Public Shared ReadOnly Property ModelSpace As String
            Get
                Return "*Model_Space"
            End Get
        End Property

        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Return _IsDynamicBlock
            End Get
        End Property

        Public ReadOnly Property LayoutId As ObjectId
            Get
                Return _LayoutId
            End Get
        End Property

        Public Function AppendEntity(entity As Entity) As ObjectId
            Return Db.Add(entity, Me)
        End Function

        Friend Overrides Sub AddOwned(obj As DBObject)
            Entities.Add(obj.ObjectId)
        End Sub

        ''' <summary>The entity ids in the order they were appended.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Entities.Where(Function(e) e.IsValid).ToList().GetEnumerator()
        End Function

        ''' <summary>A block definition comes over with its entities.</summary>
        Friend Overrides Function CloneInto(target As Database, owner As DBObject) As DBObject
            Dim copy = CType(MyBase.CloneInto(target, owner), BlockTableRecord)
            copy.Entities = New List(Of ObjectId)
            For Each id In Entities.Where(Function(e) e.IsValid)
                id.Resolve().CloneInto(target, copy)
            Next
            Return copy
        End Function
    End Class

    Public NotInheritable Class LayerTableRecord
        Inherits SymbolTableRecord
        Friend _Color As Colors.Color = Colors.Color.FromRgb(255, 255, 255)
        Friend _IsPlottable As Boolean = True

        ''' <summary>
        ''' Write-only in this stub, unlike AutoCAD, where the layer's color can also be read;
        ''' IsPlottable below is write-only here too.
        ''' </summary>
        Public WriteOnly Property Color As Colors.Color
            Set(value As Colors.Color)
                _Color = value
            End Set
        End Property

        Public WriteOnly Property IsPlottable As Boolean
            Set(value As Boolean)
                _IsPlottable = value
            End Set
        End Property
    End Class

    Public NotInheritable Class HostApplicationServices
        ''' <summary>
        ''' Read-only in this stub and always the active document's database (Nothing with no
        ''' document open), unlike AutoCAD, where it can be set to another database.
        ''' </summary>
        Public Shared ReadOnly Property WorkingDatabase As Database
            Get
                Return ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument?.Database
            End Get
        End Property
    End Class

    Public NotInheritable Class SymbolUtilityServices
        Public Shared Function GetBlockModelSpaceId(db As Database) As ObjectId
            Return db.BlockTable(BlockTableRecord.ModelSpace)
        End Function
    End Class

    Public Structure TypedValue
        Friend ReadOnly TypeCode As Integer
        Friend ReadOnly Value As Object

        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = typeCode : Me.Value = value
        End Sub
    End Structure

    Public NotInheritable Class ResultBuffer
        ''' <summary>
        ''' Holds nothing and can be built only inside this assembly here, unlike AutoCAD's, a
        ''' public list of typed values.
        ''' </summary>
        Friend Sub New()
        End Sub
    End Class
End Namespace
