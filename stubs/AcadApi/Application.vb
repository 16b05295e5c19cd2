' Stand-in for AutoCAD's API (Autodesk.AutoCAD.ApplicationServices, EditorInput and Windows): not
' AutoCAD, only what the plug-in calls. Prompts are answered from AcadStandIn.CommandLine.
Imports AcadStandIn
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.ApplicationServices

    Public NotInheritable Class Application
        Private Shared com As Interop.AcadApplication

        ''' <summary>The COM view of the application, over the same drawings.</summary>
        Public Shared ReadOnly Property AcadApplication As Object
            Get
                If com Is Nothing Then com = New Interop.AcadApplication()
                Return com
            End Get
        End Property

        Public Shared Sub ShowModelessDialog(formToShow As System.Windows.Forms.Form)
            ' Shows the form with no owner window, unlike AutoCAD, which keeps a modeless dialog
            ' above its own main window.
            formToShow.Show()
        End Sub

        Public Shared Sub ShowAlertDialog(message As String)
            MessageBox.Show(message, "AutoCAD")
        End Sub
    End Class

    Public NotInheritable Class DocumentCollection
        Private ReadOnly documents As New List(Of Document)
        Private active As Document

        Public Event DocumentActivated As DocumentCollectionEventHandler

        Public ReadOnly Property MdiActiveDocument As Document
            Get
                Return active
            End Get
        End Property

        ''' <summary>Opens a drawing file, or a new drawing when path is Nothing, and makes it active.</summary>
        Friend Function Open(path As String) As Document
            Dim db = New Database(path Is Nothing, False)
            If path IsNot Nothing Then db.ReadDwgFile(path, FileOpenMode.OpenForReadAndWriteNoShare, True, "")
            Dim doc = New Document(db, If(path, IO.Path.Combine(Environment.CurrentDirectory, "Drawing" & documents.Count + 1 & ".dwg")))
            documents.Add(doc)
            active = doc
            RaiseEvent DocumentActivated(Me, New DocumentCollectionEventArgs())
            Return doc
        End Function

        ''' <summary>Closes every drawing and forgets the handlers (between tests).</summary>
        Friend Sub CloseAll()
            documents.Clear()
            active = Nothing
            DocumentActivatedEvent = Nothing
        End Sub
    End Class

    Public Delegate Sub DocumentCollectionEventHandler(sender As Object, e As DocumentCollectionEventArgs)

    Public NotInheritable Class DocumentCollectionEventArgs
        Inherits EventArgs
    End Class

    Public NotInheritable Class Document
        Friend ReadOnly Db As Database
        Friend ReadOnly Path As String
        Friend ReadOnly Ed As New Editor()
        Friend Com As Interop.AcadDocument
        ''' <summary>Locks taken and not yet disposed; the database is written only while there is one.</summary>
        Friend Locks As Integer

        Friend Sub New(db As Database, path As String)
            Me.Db = db : Me.Path = path
            db.Document = Me
            Com = New Interop.AcadDocument(Me)
        End Sub

        ''' <summary>The drawing's full file name.</summary>
        Public ReadOnly Property Name As String
            Get
                Return Path
            End Get
        End Property

        Public ReadOnly Property Database As Database
            Get
                Return Db
            End Get
        End Property

        Public ReadOnly Property Editor As Editor
            Get
                Return Ed
            End Get
        End Property

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return New TransactionManager(Db)
            End Get
        End Property

        Public Function LockDocument() As DocumentLock
            Locks += 1
            Return New DocumentLock(Me)
        End Function

        ''' <summary>Queues a command line for the host to run after the current command.</summary>
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            ' The activate, wrapUpInactiveDoc and echoCommand arguments are ignored in this stub,
            ' while AutoCAD uses them to decide whether to activate the document and whether to
            ' echo the command.
            CommandLine.Queued.Enqueue(command)
        End Sub
    End Class

    Public NotInheritable Class DocumentLock
        Inherits Runtime.DisposableWrapper
        Private doc As Document

        Friend Sub New(doc As Document)
            Me.doc = doc
        End Sub

        Public Overrides Sub Dispose()
            If doc IsNot Nothing Then doc.Locks -= 1
            doc = Nothing
        End Sub
    End Class

    Public NotInheritable Class TransactionManager
        Inherits DatabaseServices.TransactionManager
        Friend Sub New(db As Database)
            MyBase.New(db)
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices.Core
    Public NotInheritable Class Application
        Private Shared ReadOnly documents As New DocumentCollection()

        Public Shared ReadOnly Property DocumentManager As DocumentCollection
            Get
                Return documents
            End Get
        End Property

        Public Shared Sub ShowAlertDialog(message As String)
            ApplicationServices.Application.ShowAlertDialog(message)
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        OK = 5100
        Cancel = -5002
        [Error] = -5001
    End Enum

    ''' <summary>
    ''' The command line of a drawing. Every prompt takes one answer from AcadStandIn.CommandLine: a
    ''' point "x,y[,z]", an angle in degrees, an object number, "all" or object numbers for a
    ''' selection; an empty answer or "esc" cancels.
    ''' </summary>
    Public NotInheritable Class Editor
        ''' <summary>The selection made at the command prompt, taken by a command that uses the pick-first set.</summary>
        Friend PickFirst As SelectionSet

        Public Event SelectionAdded As SelectionAddedEventHandler

        Friend Sub New()
        End Sub

        Private Shared ReadOnly Property Db As Database
            Get
                Return HostApplicationServices.WorkingDatabase
            End Get
        End Property

        Public Sub WriteMessage(message As String)
            CommandLine.Write(message)
        End Sub

        Public Sub WriteMessage(message As String, ParamArray parameter As Object())
            CommandLine.Write(String.Format(message, parameter))
        End Sub

        ''' <summary>
        ''' Empty in this stub, which draws nothing, unlike AutoCAD, where this regenerates the
        ''' drawing's display.
        ''' </summary>
        Public Sub Regen()
        End Sub

        ''' <summary>
        ''' Empty in this stub as well, unlike AutoCAD, where this repaints the drawing's display.
        ''' </summary>
        Public Sub UpdateScreen()
        End Sub

        ''' <summary>Asks until an answer parses; Nothing when cancelled.</summary>
        Private Function Ask(Of T)(message As String, parse As Func(Of String, T), invalid As String) As T
            Do
                Dim answer = CommandLine.Ask(message)
                If CommandLine.Cancelled(answer) Then Return Nothing
                Dim result = parse(answer)
                If CObj(result) IsNot Nothing Then Return result
                WriteMessage(vbLf & invalid)
            Loop
        End Function

        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Dim p = Ask(options.Message, AddressOf CommandLine.ParsePoint, "Invalid point.")
            Return New PromptPointResult With {.Status = If(p Is Nothing, PromptStatus.Cancel, PromptStatus.OK), .Value = p.GetValueOrDefault()}
        End Function

        Public Function GetPoint(message As String) As PromptPointResult
            Return GetPoint(New PromptPointOptions(message))
        End Function

        ''' <summary>An angle typed in degrees, or a point whose direction from the base point gives it; radians back.</summary>
        Public Function GetAngle(options As PromptAngleOptions) As PromptDoubleResult
            Dim angle = Ask(Of Double?)(options.Message, Function(a)
                                                             Dim p = CommandLine.ParsePoint(a)
                                                             If p.HasValue AndAlso options.UseBasePoint Then Return options.BasePoint.GetVectorTo(p.Value).AngleOnPlane(New Plane(Point3d.Origin, Vector3d.ZAxis))
                                                             Dim degrees As Double
                                                             If Double.TryParse(a, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, degrees) Then Return degrees * Math.PI / 180
                                                             Return Nothing
                                                         End Function, "Requires valid numeric angle or second point.")
            Return New PromptDoubleResult With {.Status = If(angle Is Nothing, PromptStatus.Cancel, PromptStatus.OK), .Value = angle.GetValueOrDefault()}
        End Function

        ''' <summary>An object of the drawing by its number; an object of a class not allowed gets the reject message.</summary>
        Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
            Do
                Dim id = Ask(Of ObjectId?)(options.Message, Function(a) CommandLine.ParseEntity(Db, a), "Invalid selection.")
                If id Is Nothing Then Return New PromptEntityResult With {.Status = PromptStatus.Cancel}
                Dim type = id.Value.Resolve().GetType()
                If options.Allowed.Count = 0 OrElse options.Allowed.Any(Function(a) a.Key Is type OrElse (Not a.Value AndAlso a.Key.IsAssignableFrom(type))) Then
                    Return New PromptEntityResult With {.Status = PromptStatus.OK, .ObjectId = id.Value}
                End If
                WriteMessage(vbLf & options.RejectMessage)
            Loop
        End Function

        ''' <summary>The pick-first set when there is one, else a selection prompt.</summary>
        Public Function GetSelection() As PromptSelectionResult
            If PickFirst Is Nothing Then Return GetSelection(New PromptSelectionOptions())
            Dim result = New PromptSelectionResult With {.Status = PromptStatus.OK, .Value = PickFirst}
            PickFirst = Nothing
            Return result
        End Function

        Public Function GetSelection(options As PromptSelectionOptions) As PromptSelectionResult
            Return SelectObjects(If(options.MessageForAdding, vbLf & "Select objects: "), Nothing)
        End Function

        Public Function GetSelection(filter As SelectionFilter) As PromptSelectionResult
            Return SelectObjects(vbLf & "Select objects: ", filter)
        End Function

        ''' <summary>"all" takes every entity of the current space; the filter keeps the listed DXF types.</summary>
        Private Function SelectObjects(message As String, filter As SelectionFilter) As PromptSelectionResult
            Dim answer = CommandLine.Ask(message)
            If CommandLine.Cancelled(answer) Then Return New PromptSelectionResult With {.Status = PromptStatus.Cancel}
            Dim ids As IEnumerable(Of ObjectId)
            If answer.Trim().ToLowerInvariant() = "all" Then
                ids = CType(Db.CurrentSpaceId.Resolve(), BlockTableRecord).Entities.Where(Function(e) e.IsValid)
            Else
                ids = answer.Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(a) CommandLine.ParseEntity(Db, a)).Where(Function(i) i.HasValue).Select(Function(i) i.Value)
            End If
            If filter IsNot Nothing Then ids = ids.Where(Function(i) filter.Accepts(i.Resolve()))
            Dim selection = New SelectionSet(ids.Distinct().ToList())
            If selection.Count = 0 Then Return New PromptSelectionResult With {.Status = PromptStatus.Error}
            RaiseEvent SelectionAdded(Me, New SelectionAddedEventArgs With {.AddedObjects = selection})
            Return New PromptSelectionResult With {.Status = PromptStatus.OK, .Value = selection}
        End Function
    End Class

    Public NotInheritable Class PromptPointOptions
        Friend ReadOnly Message As String
        Public Property BasePoint As Point3d
        Public Property UseBasePoint As Boolean

        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public NotInheritable Class PromptAngleOptions
        Friend ReadOnly Message As String
        Public Property BasePoint As Point3d
        Public Property UseBasePoint As Boolean

        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public NotInheritable Class PromptSelectionOptions
        Public Property MessageForAdding As String
    End Class

    Public NotInheritable Class PromptEntityOptions
        Friend ReadOnly Message As String
        Friend RejectMessage As String = ""
        Friend ReadOnly Allowed As New List(Of KeyValuePair(Of Type, Boolean))

        Public Sub New(message As String)
            Me.Message = message
        End Sub

        Public Sub SetRejectMessage(message As String)
            RejectMessage = message
        End Sub

        ''' <summary>
        ''' AutoCAD throws when AddAllowedClass is called before SetRejectMessage; this stub accepts
        ''' them in any order and rejects with an empty message when none was set.
        ''' </summary>
        Public Sub AddAllowedClass(type As Type, exactMatch As Boolean)
            Allowed.Add(New KeyValuePair(Of Type, Boolean)(type, exactMatch))
        End Sub
    End Class

    Public NotInheritable Class PromptPointResult
        Public Property Status As PromptStatus
        Public Property Value As Point3d
    End Class

    Public NotInheritable Class PromptDoubleResult
        Public Property Status As PromptStatus
        Public Property Value As Double
    End Class

    Public NotInheritable Class PromptSelectionResult
        Public Property Status As PromptStatus
        Public Property Value As SelectionSet
    End Class

    Public NotInheritable Class PromptEntityResult
        Public Property Status As PromptStatus
        Public Property ObjectId As ObjectId
    End Class

    ''' <summary>Keeps the entities whose DXF type ("LINE", "REGION", "INSERT", ...) is listed under code 0.</summary>
    Public NotInheritable Class SelectionFilter
        Private ReadOnly values As TypedValue()

        Public Sub New(value As TypedValue())
            values = value
        End Sub

        Friend Function Accepts(obj As DBObject) As Boolean
            ' Only entries under code 0 are checked and all others are ignored, unlike AutoCAD,
            ' which also filters on codes such as 8 (the layer) and on operator entries under -4.
            Return values.Where(Function(v) v.TypeCode = 0).All(Function(v) CStr(v.Value).ToUpperInvariant().Split(","c).Contains(CommandLine.DxfName(obj)))
        End Function
    End Class

    Public NotInheritable Class SelectionSet
        Private ReadOnly ids As List(Of ObjectId)

        Friend Sub New(ids As List(Of ObjectId))
            Me.ids = ids
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return ids.Count
            End Get
        End Property

        Public ReadOnly Property Item(index As Integer) As SelectedObject
            Get
                Return New SelectedObject(ids(index))
            End Get
        End Property

        Public Function GetObjectIds() As ObjectId()
            Return ids.ToArray()
        End Function
    End Class

    Public NotInheritable Class SelectedObject
        Private ReadOnly id As ObjectId

        Friend Sub New(id As ObjectId)
            Me.id = id
        End Sub

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return id
            End Get
        End Property
    End Class

    Public Delegate Sub SelectionAddedEventHandler(sender As Object, e As SelectionAddedEventArgs)

    Public NotInheritable Class SelectionAddedEventArgs
        Inherits EventArgs
        Public Property AddedObjects As SelectionSet
    End Class
End Namespace

Namespace Autodesk.AutoCAD.Windows
    ''' <summary>A palette: a tool window holding the controls added to it; closing it only hides it.</summary>
    Public Class PaletteSet
        Friend ReadOnly Window As New Form With {.FormBorderStyle = FormBorderStyle.SizableToolWindow, .ShowInTaskbar = False}

        Public Sub New(name As String)
            Window.Text = name
            AddHandler Window.FormClosing, Sub(sender, e)
                                               e.Cancel = True
                                               Window.Hide()
                                           End Sub
        End Sub

        ''' <summary>
        ''' The name is ignored and each control is docked to fill the one window, unlike AutoCAD,
        ''' which gives every added control its own tab.
        ''' </summary>
        Public Sub Add(name As String, control As Control)
            control.Dock = DockStyle.Fill
            Window.Controls.Add(control)
        End Sub

        Public Property Visible As Boolean
            Get
                Return Window.Visible
            End Get
            Set(value As Boolean)
                Window.Visible = value
            End Set
        End Property

        Public Property Size As System.Drawing.Size
            Get
                Return Window.Size
            End Get
            Set(value As System.Drawing.Size)
                Window.Size = value
            End Set
        End Property
    End Class
End Namespace
