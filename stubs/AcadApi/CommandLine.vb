' Part of the AutoCAD stand-in: its command line, shared by the Editor, the COM utility and the host.
Imports System.Collections.Concurrent
Imports System.Globalization
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace AcadStandIn
    ''' <summary>
    ''' Prompts write to standard output and take one line each from Lines: the host feeds it from
    ''' standard input, a test feeds it directly. Without a line waiting, a prompt is cancelled unless
    ''' the host is interactive, which waits for one. Queued holds the command lines that the plug-in
    ''' sends for the host to run after the current command.
    ''' </summary>
    Friend Module CommandLine
        Friend ReadOnly Lines As New BlockingCollection(Of String)
        Friend ReadOnly Queued As New Queue(Of String)
        Friend Interactive, Echo, Waiting As Boolean

        Friend Sub Write(text As String)
            Console.Out.Write(text)
            Console.Out.Flush()
        End Sub

        ''' <summary>The answer to a prompt, or Nothing when there is none.</summary>
        Friend Function Ask(prompt As String) As String
            Write(prompt)
            Waiting = True
            Try
                Dim answer As String = Nothing
                Do Until Lines.TryTake(answer, 20)
                    If Not Interactive OrElse Lines.IsCompleted Then Return Nothing
                    System.Windows.Forms.Application.DoEvents()
                Loop
                If Echo Then Write(answer & vbLf)
                Return answer
            Finally
                Waiting = False
            End Try
        End Function

        Friend Function Cancelled(answer As String) As Boolean
            Return answer Is Nothing OrElse answer.Trim() = "" OrElse answer.Trim().ToLowerInvariant() = "esc"
        End Function

        Private Function Number(text As String, ByRef value As Double) As Boolean
            Return Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, value)
        End Function

        ''' <summary>"x,y" or "x,y,z".</summary>
        Friend Function ParsePoint(text As String) As Point3d?
            Dim parts = text.Split(","c)
            Dim c(2) As Double
            If parts.Length < 2 OrElse parts.Length > 3 Then Return Nothing
            For i = 0 To parts.Length - 1
                If Not Number(parts(i).Trim(), c(i)) Then Return Nothing
            Next
            Return New Point3d(c(0), c(1), c(2))
        End Function

        ''' <summary>An entity of db by its number, as ObjectId.ToString prints it (brackets optional).</summary>
        Friend Function ParseEntity(db As Database, text As String) As ObjectId?
            Dim handle As Long
            If Not Long.TryParse(text.Trim().Trim("("c, ")"c), handle) Then Return Nothing
            Dim id = New ObjectId(db, handle)
            If id.IsValid AndAlso TypeOf id.Resolve() Is Entity Then Return id
            Return Nothing
        End Function

        Friend Function DxfName(obj As DBObject) As String
            Select Case obj.GetType().Name
                Case "BlockReference" : Return "INSERT"
                Case "Polyline" : Return "LWPOLYLINE"
                Case "Polyline3d" : Return "POLYLINE"
                Case "PolylineVertex3d" : Return "VERTEX"
                Case "DBPoint" : Return "POINT"
                Case "DBText" : Return "TEXT"
                Case "MLeader" : Return "MULTILEADER"
                Case "AttributeDefinition" : Return "ATTDEF"
                Case "AttributeReference" : Return "ATTRIB"
                Case Else : Return obj.GetType().Name.ToUpperInvariant()
            End Select
        End Function
    End Module
End Namespace
