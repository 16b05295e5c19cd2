Imports AcadStandIn
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' A fresh drawing in the AutoCAD stand-in for each test, answers for its command line, and what
''' it writes there.
''' </summary>
Friend Module Cad
    Friend ReadOnly Sample As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Cad).Assembly.Location), "sample.dwg")

    ''' <summary>Opens the drawing (the sample, or a new one for "") as the only document.</summary>
    Friend Function Open(Optional path As String = Nothing) As Document
        Dim line As String = Nothing
        Do While CommandLine.Lines.TryTake(line)
        Loop
        CommandLine.Queued.Clear()
        Core.Application.DocumentManager.CloseAll()
        Host.Load(GetType(Global.TPrint.TPrint.MyCommands).Assembly)
        Return Core.Application.DocumentManager.Open(If(path Is Nothing, Sample, If(path = "", Nothing, path)))
    End Function

    Friend Sub Answer(ParamArray lines As String())
        For Each line In lines
            CommandLine.Lines.Add(line)
        Next
    End Sub

    ''' <summary>What the command line shows while action runs.</summary>
    Friend Function Output(action As Action) As String
        Dim old = Console.Out
        Dim text As New IO.StringWriter()
        Console.SetOut(text)
        Try
            action()
        Finally
            Console.SetOut(old)
        End Try
        Return text.ToString()
    End Function

    Friend Function Run(command As String, ParamArray answers As String()) As String
        Answer(answers)
        Return Output(Sub() Host.Execute(command))
    End Function

    Friend Function Item(Of T As DBObject)(handle As Long) As T
        Return CType(Core.Application.DocumentManager.MdiActiveDocument.Database.Objects(handle), T)
    End Function

    ''' <summary>The entities of a kind in model space, in drawing order.</summary>
    Friend Function ModelSpace(Of T As Entity)() As List(Of T)
        Dim db = Core.Application.DocumentManager.MdiActiveDocument.Database
        Return CType(db.BlockTable(BlockTableRecord.ModelSpace).Resolve(), BlockTableRecord).Entities.Where(Function(e) e.IsValid).Select(Function(e) e.Resolve()).OfType(Of T)().ToList()
    End Function

    ''' <summary>Shows the control in a window, as a palette does, so that its Load runs.</summary>
    Friend Function Shown(Of T As Control)(control As T) As T
        Dim window = TryCast(control, Form)
        If window Is Nothing Then
            window = New Form With {.Size = New Size(500, 800)}
            control.Dock = DockStyle.Fill
            window.Controls.Add(control)
        End If
        window.Show()
        Return control
    End Function

    ''' <summary>Raises a control's event the way Windows Forms does, through its protected OnXxx method.</summary>
    Friend Sub Raise(control As Control, onEvent As String, e As EventArgs)
        control.GetType().GetMethods(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).First(Function(m) m.Name = onEvent AndAlso m.GetParameters().Length = 1).Invoke(control, {e})
    End Sub

    ''' <summary>Locks of the active drawing taken and not released: every handler releases its own.</summary>
    Friend Function Locks() As Integer
        Return Core.Application.DocumentManager.MdiActiveDocument.Locks
    End Function

    Friend Sub CloseWindows()
        For Each window In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            window.Dispose()
        Next
    End Sub
End Module
