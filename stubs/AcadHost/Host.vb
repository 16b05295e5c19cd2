' Stand-in for AutoCAD's executable: not AutoCAD. It opens a drawing, loads the plug-in, and runs
' its commands from the command line (standard input) inside a Windows Forms message loop, so
' that the plug-in's windows and palettes are real windows.
Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Namespace AcadStandIn
    ''' <summary>
    ''' mono AcadHost.exe &lt;plug-in dll&gt; [drawing]. A line is a command name, a Lisp call such as
    ''' (MyLispFunction), or the answer to the prompt that waits. Besides the plug-in's commands the
    ''' host knows SELECT, REGEN (РЕГЕН), OPEN file, SAVEAS file and QUIT.
    ''' </summary>
    Public Module Host
        Private ReadOnly commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly functions As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly instances As New Dictionary(Of String, Object)
        Private busy As Boolean

        Public Sub Main(args As String())
            ' The plug-in's own libraries load from its folder, whatever version it asks for.
            Dim folder = IO.Path.GetDirectoryName(IO.Path.GetFullPath(args(0)))
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(sender, e)
                                                                   Dim file = IO.Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                                                                   Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
                                                               End Function
            Load(Assembly.LoadFrom(args(0)))
            Core.Application.DocumentManager.Open(If(args.Length > 1, IO.Path.GetFullPath(args(1)), Nothing))
            CommandLine.Interactive = True
            CommandLine.Echo = Console.IsInputRedirected
            Dim reader As New Threading.Thread(Sub()
                                                   Dim line = Console.ReadLine()
                                                   Do While line IsNot Nothing
                                                       CommandLine.Lines.Add(line)
                                                       line = Console.ReadLine()
                                                   Loop
                                                   CommandLine.Lines.CompleteAdding()
                                               End Sub) With {.IsBackground = True}
            reader.Start()
            Dim poll As New Timer With {.Interval = 50}
            AddHandler poll.Tick, AddressOf Pump
            poll.Start()
            CommandLine.Write("Command: ")
            System.Windows.Forms.Application.Run()
        End Sub

        ''' <summary>Runs the next command line unless a command or a prompt is still under way; ends with the input.</summary>
        Private Sub Pump(sender As Object, e As EventArgs)
            If busy OrElse CommandLine.Waiting Then Return
            Dim line As String = Nothing
            If CommandLine.Lines.TryTake(line) Then
                If CommandLine.Echo Then CommandLine.Write(line & vbLf)
                Execute(line)
                CommandLine.Write(vbLf & "Command: ")
            ElseIf CommandLine.Lines.IsCompleted Then
                System.Windows.Forms.Application.Exit()
            End If
        End Sub

        ''' <summary>Registers the commands (global and local names) and Lisp functions of the plug-in's public classes.</summary>
        Public Sub Load(plugin As Assembly)
            For Each method In plugin.GetExportedTypes().SelectMany(Function(t) t.GetMethods())
                For Each commandName In method.GetCustomAttributes(Of CommandMethodAttribute)()
                    commands(commandName.GlobalName) = method
                    If commandName.LocalName IsNot Nothing Then commands(commandName.LocalName) = method
                Next
                For Each functionName In method.GetCustomAttributes(Of LispFunctionAttribute)()
                    functions(functionName.GlobalName) = method
                    functions(functionName.LocalName) = method
                Next
            Next
        End Sub

        ''' <summary>Runs a command line, then the ones the plug-in queued meanwhile.</summary>
        Public Sub Execute(line As String)
            busy = True
            Try
                Run(line)
                Do While CommandLine.Queued.Count > 0
                    ' Queued text is typed at the command line: only a space, CR or LF at its end submits it.
                    Dim queued = CommandLine.Queued.Dequeue()
                    If queued.EndsWith(" ") OrElse queued.EndsWith(vbCr) OrElse queued.EndsWith(vbLf) Then Run(queued) Else CommandLine.Write(vbLf & "Command: " & queued)
                Loop
            Finally
                busy = False
            End Try
        End Sub

        Private Sub Run(line As String)
            line = line.Trim()
            If line = "" Then Return
            Dim doc = Core.Application.DocumentManager.MdiActiveDocument
            If line.StartsWith("(") Then
                CommandLine.Write(vbLf & CStr(Invoke(functions(line.Trim("("c, ")"c).Split(" "c)(0)), New ResultBuffer())))
                Return
            End If
            Dim name = line.Split(" "c)(0), argument = line.Substring(name.Length).Trim()
            Select Case name.ToUpperInvariant()
                Case "SELECT"
                    Dim result = doc.Editor.GetSelection(New PromptSelectionOptions())
                    doc.Ed.PickFirst = If(result.Status = PromptStatus.OK, result.Value, Nothing)
                Case "REGEN", "РЕГЕН"
                    doc.Editor.Regen()
                Case "OPEN"
                    Core.Application.DocumentManager.Open(IO.Path.GetFullPath(argument))
                Case "SAVEAS"
                    doc.Database.SaveAs(IO.Path.GetFullPath(argument), doc.Database.OriginalFileVersion)
                Case "QUIT"
                    System.Windows.Forms.Application.Exit()
                Case Else
                    If Not commands.ContainsKey(name) Then
                        CommandLine.Write(vbLf & "Unknown command """ & name.ToUpperInvariant() & """.")
                        Return
                    End If
                    Dim method = commands(name)
                    Dim flags = method.GetCustomAttribute(Of CommandMethodAttribute)().Flags
                    If (flags And CommandFlags.UsePickSet) = 0 Then doc.Ed.PickFirst = Nothing
                    ' A command locks its drawing while it runs; a session command does not.
                    Using If((flags And CommandFlags.Session) = 0, doc.LockDocument(), Nothing)
                        Invoke(method)
                    End Using
                    doc.Ed.PickFirst = Nothing
            End Select
        End Sub

        ''' <summary>Commands are instance methods: one instance of their class per drawing, as AutoCAD makes.</summary>
        Private Function Invoke(method As MethodInfo, ParamArray arguments As Object()) As Object
            Dim target As Object = Nothing
            If Not method.IsStatic Then
                Dim key = Core.Application.DocumentManager.MdiActiveDocument.Name & "|" & method.DeclaringType.FullName
                If Not instances.ContainsKey(key) Then instances(key) = Activator.CreateInstance(method.DeclaringType)
                target = instances(key)
            End If
            Try
                Return method.Invoke(target, arguments)
            Catch ex As TargetInvocationException
                CommandLine.Write(vbLf & ex.InnerException.GetType().Name & ": " & ex.InnerException.Message)
                Return Nothing
            End Try
        End Function
    End Module
End Namespace
