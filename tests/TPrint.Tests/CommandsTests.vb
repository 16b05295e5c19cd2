Imports System.Reflection
Imports AcadStandIn
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Commands = TPrint.TPrint.MyCommands

''' <summary>The commands, typed at the host's command line.</summary>
Public Class CommandsTests
    Implements IDisposable

    ''' <summary>
    ''' Every test starts on a freshly opened drawing.
    ''' </summary>
    Public Sub New()
        Cad.Open()
    End Sub

    Private Shared Function Windows(Of T As Form)() As List(Of T)
        Return Application.OpenForms.OfType(Of T)().ToList()
    End Function

    <Fact>
    Public Sub YearCheckedCommands_RefuseToday()
        ' Both commands are refused: each shows an F_Error window and neither opens its own form.
        Cad.Run("TPrint")
        Cad.Run("fblock")
        Assert.Equal(2, Windows(Of F_Error)().Count)
        Assert.Empty(Windows(Of F_Print)())
        Assert.Empty(Windows(Of F_Block)())
        Using dialogs As New Dialogs()
            ' TMontaj is refused with a message box instead.
            Cad.Run("TMontaj")
            Assert.Equal({"Всему есть мера."}, dialogs.Texts)
        End Using
        ' Reads the private shared field by reflection. Nothing there shows the montage palette
        ' was never created.
        Assert.Null(GetType(Commands).GetField("myPaletteSet", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
    End Sub

    <Fact>
    Public Sub F_Print_BehindTPrintsCheck_IsTheSheetEditor()
        ' The form is built directly because the TPrint command refuses to open it. Cell 1 of each
        ' row holds a layout name.
        Dim print = Cad.Shown(New F_Print())
        Assert.Equal({"Model", "Лист1", "Лист2"}, print.ucMain.grdLayout.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value))
    End Sub

    <Fact>
    Public Sub LEdit_And_FMT_OpenTheirWindows()
        Cad.Run("LEdit")
        ' Single throws unless exactly one open window has this title.
        Dim palette = Windows(Of Form)().Single(Function(f) f.Text = "Редактор листов")
        Assert.True(palette.Visible)
        Assert.IsType(Of UC_Main)(palette.Controls(0))
        Cad.Run("FMT")
        Assert.True(Windows(Of F_MT)().Single().Visible)
    End Sub

    <Fact>
    Public Sub FindIntersections_PutsCirclesOnTheCrossings()
        ' The two radius prompts are answered "3" and "abc"; the circles get radius 3 and radius
        ' 5.
        Using dialogs As New Dialogs("3", "abc")
            Cad.Run("FindIntersections", "1200")
            Cad.Run("FindIntersections", "1200")
            Assert.Equal(2, dialogs.Texts.Count)
        End Using
        ' The drawing already holds two circles, so Skip(2) keeps the four added by the two runs.
        Dim circles = Cad.ModelSpace(Of Circle)().Skip(2).ToList()
        Assert.Equal({New Point3d(50, 50, 0), New Point3d(50, 50, 0)}, circles.Select(Function(c) c.Center))
        Assert.Equal({3.0, 5.0}, circles.Select(Function(c) c._Radius))
        ' Handle 1230 is a text, so the command asks again and "esc" ends it. The circle count
        ' stays at 4.
        Assert.Contains("Выберите корректную полилинию.", Cad.Run("FindIntersections", "1230", "esc"))
        Assert.Equal(4, Cad.ModelSpace(Of Circle)().Count)
        Dim bowtie = Cad.Item(Of Polyline)(1200)
        ' This closed bow-tie crosses itself once: the edge from (0,100) to (100,0) meets the
        ' closing edge from (100,100) to (0,0) at (50,50). Exactly one circle is therefore
        ' expected.
        bowtie._Vertex = New List(Of Point2d) From {New Point2d(0, 0), New Point2d(0, 100), New Point2d(100, 0), New Point2d(100, 100)}
        bowtie._Closed = True
        Using New Dialogs("2")
            Cad.Run("FindIntersections", "1200")
        End Using
        Assert.Equal({New Point3d(50, 50, 0)}, Cad.ModelSpace(Of Circle)().Skip(4).Select(Function(c) c.Center))
    End Sub

    <Fact>
    Public Sub GetRegV_MakesAClosed3dPolylinePerRegion_ColouredByItsNormal()
        Cad.Run("GetRegV", "all")
        Dim outlines = Cad.ModelSpace(Of Polyline3d)()
        ' Selecting "all" gives one outline per region, each coloured 30 or 170.
        Assert.Equal({30, 170}, outlines.Select(Function(p) p.ColorIndex))
        Assert.Equal(Cad.Item(Of Region)(1210).Points(), outlines(0).Points())
        Assert.True(outlines(0).Closed)
        Assert.Contains("Отменено", Cad.Run("GetRegV", "esc"))
    End Sub

    <Fact>
    Public Sub ThinPolyline_KeepsTheSimplifiedVertices()
        Dim pline = Cad.Item(Of Polyline)(1201)
        Using New Dialogs("abc", "25")
            Cad.Run("ThinPolyline", "1201")
            ' The run answered "abc" still leaves five vertices.
            Assert.Equal({New Point2d(0, 200), New Point2d(40, 200), New Point2d(50, 220), New Point2d(60, 200), New Point2d(80, 200)}, pline._Vertex)
            Cad.Run("ThinPolyline", "1201")
        End Using
        ' With 25, the bump at (50,220) rises only 20 above the line from (0,200) to (80,200), so
        ' only the two ends remain. The elevation of 5 is kept.
        Assert.Equal({New Point2d(0, 200), New Point2d(80, 200)}, pline._Vertex)
        Assert.Equal(5, pline._Elevation)
        ' Here the middle point (50,1) is 1 off the bottom edge and is dropped. The repeated
        ' closing point (0,0) stays at both ends.
        pline._Vertex = New List(Of Point2d) From {New Point2d(0, 0), New Point2d(50, 1), New Point2d(100, 0), New Point2d(100, 100), New Point2d(0, 100), New Point2d(0, 0)}
        Using New Dialogs("25")
            Cad.Run("ThinPolyline", "1201")
        End Using
        Assert.Equal({New Point2d(0, 0), New Point2d(100, 0), New Point2d(100, 100), New Point2d(0, 100), New Point2d(0, 0)}, pline._Vertex)
    End Sub

    <Fact>
    Public Sub BlockTags_WritesTheBlocksAttributes_AndQueuesTheCommandAfter()
        ' The text 1230 is rejected with a message, then the block 1282 is listed tag by tag. The
        ' output ends with the host rejecting a command the code queued after the listing.
        Dim output = Cad.Run("BlockTags", "1230", "1282")
        Assert.Contains("Выберите только блоки.", output)
        Assert.Contains("Имя блока: Форматы", output)
        Assert.Contains("Тег: Имя, Значение: Л-1" & vbCrLf & "Тег: УГОЛ, Значение: 0" & vbCrLf & "Тег: DATA, Значение: А4 альбомx210x297", output)
        Assert.EndsWith("Unknown command ""ДИСПАТБЛК"".", output)
        Assert.Contains("Операция отменена.", Cad.Run("BlockTags", "esc"))
    End Sub

    <Fact>
    Public Sub SubSelectEvents_HandsASingleSelectedObjectToTheMontajPalette()
        Dim montaj As New UC_Montaj()
        Dim palette As New Autodesk.AutoCAD.Windows.PaletteSet("Монтажка")
        palette.Add("MyPaletteTab", montaj)
        Using New Dialogs()
            palette.Visible = True
        End Using
        ' Puts the palette and control into the command class's private shared fields. The Finally
        ' block resets both to Nothing so the refusal test still finds the palette field empty.
        GetType(Commands).GetField("myPaletteSet", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, palette)
        GetType(Commands).GetField("myUserControl", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, montaj)
        Try
            ' Showing the palette queued the SubSelectEvents command with a carriage return; the
            ' queue is cleared so the next run starts empty.
            Assert.Equal({"SubSelectEvents " & vbCr}, CommandLine.Queued)
            CommandLine.Queued.Clear()
            Assert.Contains("Подписка на события выделения активирована.", Cad.Run("SubSelectEvents"))
            Cad.Run("SELECT", "1280")
            Assert.Equal("Задвижка 30ч39р Ду100", montaj.lblID.Text)
            ' A two-object selection leaves the label as it was; only a single object is passed to
            ' the palette.
            Cad.Run("SELECT", "1281 1286")
            Assert.Equal("Задвижка 30ч39р Ду100", montaj.lblID.Text)
        Finally
            GetType(Commands).GetField("myPaletteSet", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
            GetType(Commands).GetField("myUserControl", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub PickFirstSessionAndLispCommands()
        ' With 1230 preselected, MyPickFirst uses that selection without prompting. Once the
        ' selection is used, the next run prompts again.
        Cad.Run("SELECT", "1230")
        Assert.DoesNotContain("Select objects", Cad.Run("MyPickFirst"))
        Assert.Contains("Select objects", Cad.Run("MyPickFirst", "esc"))
        Assert.Equal("", Cad.Run("MySessionCmd"))
        Assert.Equal(vbLf & "1", Cad.Run("(MyLispFunction)"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes the windows each test opened so none carry over.
        Cad.CloseWindows()
    End Sub
End Class
