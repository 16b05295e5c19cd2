Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Public Class CadModulTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test opens the drawing afresh and gets
    ''' an empty grid; Dispose frees the grid and checks that no locks were left.
    ''' </summary>
    Private ReadOnly doc As Document = Cad.Open()
    Private ReadOnly grid As New DataGridView()

    ''' <summary>
    ''' Reads the active document's database rather than doc, so the helper still works after
    ''' Cad.Open("") makes a blank drawing active in the import test.
    ''' </summary>
    Private Function Layout(name As String) As Layout
        Return Core.Application.DocumentManager.MdiActiveDocument.Database.Layout(name)
    End Function

    ''' <summary>
    ''' Ids that are no longer valid are skipped, and the entities keep their stored order; tests
    ''' index into that order, so item 1 is the second viewport.
    ''' </summary>
    Private Function PaperSpace(name As String) As List(Of Entity)
        Return CType(Layout(name).BlockTableRecordId.Resolve(), BlockTableRecord).Entities.Where(Function(e) e.IsValid).Select(Function(e) CType(e.Resolve(), Entity)).ToList()
    End Function

    ''' <summary>
    ''' Maps each dynamic property name to its value; ToDictionary throws if a name appears twice.
    ''' </summary>
    Private Shared Function Values(insert As BlockReference) As Dictionary(Of String, Object)
        Return insert.DynamicBlockReferencePropertyCollection.ToDictionary(Function(p) p.PropertyName, Function(p) p.Value)
    End Function

    ''' <summary>The 17 columns of the node grid that ListSelectedBlockNames fills and InsertBlocksFromGrid reads.</summary>
    Private Sub NodeColumns()
        ' The range 0 To 16 is inclusive, which gives 17 columns named c0 to c16.
        For i = 0 To 16
            grid.Columns.Add("c" & i, "c" & i)
        Next
    End Sub

    <Fact>
    Public Sub Copylayout_CopiesSettingsAndSheet_AddsARow_AndMakesItCurrent()
        ' With no new-row placeholder, RowCount counts only the rows that Copylayout adds. The
        ' grid tests further down keep the placeholder and subtract 1.
        grid.AllowUserToAddRows = False
        ' Copylayout writes the new sheet's name to cell 1 and "Клик" to cell 2, so three columns
        ' are the minimum it needs.
        grid.Columns.Add("id", "id") : grid.Columns.Add("name", "name") : grid.Columns.Add("click", "click")
        CadModul.Copylayout("Лист1", "Лист1-1", grid, True, False)
        Dim copy = Layout("Лист1-1")
        Assert.Equal({"DWG To PDF.pc3", "ISO_full_bleed_A4_(297.00_x_210.00_MM)", "monochrome.ctb"}, {copy.PlotConfigurationName, copy.CanonicalMediaName, copy.CurrentStyleSheet})
        Assert.NotEqual(Layout("Лист1").BlockTableRecordId, copy.BlockTableRecordId)
        Assert.Equal(4, copy.TabOrder)
        ' The copy gets its own block table record, yet its entities come out in the source's
        ' order: two viewports, then the text.
        Assert.Equal({"Viewport", "Viewport", "DBText"}, PaperSpace("Лист1-1").Select(Function(e) e.GetType().Name))
        Assert.Equal(New Point2d(500, 20), CType(PaperSpace("Лист1-1")(1), Viewport).ViewCenter)
        Assert.Equal({"Лист1-1", "Клик"}, {grid.Rows(0).Cells(1).Value, grid.Rows(0).Cells(2).Value})
        Assert.Equal("Лист1-1", doc.Database.CurrentLayout)
        ' Copying onto a name that already exists only prints the message. The layout count stays
        ' at 4 (Model, Лист1, Лист2, Лист1-1) and no grid row is added.
        Dim message = Cad.Output(Sub() CadModul.Copylayout("Лист2", "Лист1-1", grid, True, False))
        Assert.Contains("Лист Лист1-1 уже есть в чертеже.", message)
        Assert.Equal(4, doc.Database.Layouts.Count)
        Assert.Equal(1, grid.RowCount)
    End Sub

    <Fact>
    Public Sub ImportLayout_BringsTheSheetItsEntitiesAndPageSetup_FromADrawingFile()
        ' A GUID in "N" format gives 32 hex digits with no hyphens, so the file name cannot clash
        ' with another run's. The file is deleted only when every assertion before it passes.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "import-" & Guid.NewGuid().ToString("N") & ".dwg")
        doc.Database.SaveAs(file, DwgVersion.AC1015)
        ' After this call the blank drawing is the active document, and ImportLayout copies into
        ' it from the file just saved.
        Cad.Open("")
        CadModul.ImportLayout(file, "Лист1")
        Dim sheet = Layout("Лист1")
        Assert.Equal({"DWG To PDF.pc3", "ISO_full_bleed_A4_(297.00_x_210.00_MM)", "PDF A4"}, {sheet.PlotConfigurationName, sheet.CanonicalMediaName, sheet.PlotSettingsName})
        Assert.Equal({"Viewport", "Viewport", "DBText"}, PaperSpace("Лист1").Select(Function(e) e.GetType().Name))
        Assert.True(Core.Application.DocumentManager.MdiActiveDocument.Database.PageSetups.Contains("PDF A4"))
        CadModul.ImportLayout(file, "Лист2")
        ' Each imported sheet gets the next paper-space record in import order, while the blank
        ' drawing's Layout1 keeps *Paper_Space.
        Assert.Equal({"*Paper_Space", "*Paper_Space1", "*Paper_Space2"}, {"Layout1", "Лист1", "Лист2"}.Select(Function(n) CType(Layout(n).BlockTableRecordId.Resolve(), BlockTableRecord).Name))
        ' A sheet name that is not in the file ends with a printed message, not an exception.
        Dim message = Cad.Output(Sub() CadModul.ImportLayout(file, "Нет такого"))
        Assert.Contains("Лист 'Нет такого' не может быть экспортирован", message)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub DrawingLists_LayoutNamesLayersAndDynamicBlocks()
        ' UnicLayout returns False for a name that is already taken and True for a free one.
        Assert.False(CadModul.UnicLayout("Лист1"))
        Assert.True(CadModul.UnicLayout("Лист9"))
        Assert.Equal({"0", "Рамки", "Текст", "Точки", "Трубы"}, CadModul.GetLayerList())
        Assert.Equal({"Форматы", "Задвижка 30ч39р", "Гребёнка", "Колодец", "Крест стальной", "ПГ", "Переход", "Спускной", "Тройник стальной", "Фланец ПЭ", "Фланец стальной", "Цапковая головка"}, CadModul.GetDynamicBlocks())
    End Sub

    <Fact>
    Public Sub InsertAndRotateBlock_RepeatsUntilCancelled_WithCatalogueValues()
        Dim data As New List(Of String) From {"Задвижка Ду50", "30ч39р", "12.5", "шт", "50", "Задвижка", "прим."}
        ' The replies are used in order: insertion point 10,20, then angle 90, which is stored as
        ' π/2. Next comes point 30,40, and "esc" answers its angle prompt. That second reference
        ' keeps rotation 0 and the loop ends.
        Cad.Answer("10,20", "90", "30,40", "esc")
        CadModul.InsertAndRotateBlock("Задвижка 30ч39р", 2, "Трубы", data)
        Dim inserts = Cad.ModelSpace(Of BlockReference)().Skip(5).ToList()
        Assert.Equal({New Point3d(10, 20, 0), New Point3d(30, 40, 0)}, inserts.Select(Function(b) b.Position))
        Assert.Equal({Math.PI / 2, 0}, inserts.Select(Function(b) b.Rotation))
        Assert.All(inserts, Sub(b) Assert.True(b.ScaleFactors.X = 2 AndAlso b.Layer = "Трубы"))
        Dim values = CadModulTests.Values(inserts(0))
        ' The seven catalogue strings go, in list order, into the seven named properties.
        Assert.Equal(data, {"Наименование", "Обозначение", "Масса", "Единица_измерения", "Диаметр", "Тип", "Примечание"}.Select(Function(n) values(n)))
        Cad.Answer("0,0")
        Assert.Contains("Блок Нет не найден.", Cad.Output(Sub() CadModul.InsertAndRotateBlock("Нет", 1, "0", data)))
        ' The total is still 7, so a block name that does not exist inserts nothing.
        Assert.Equal(7, Cad.ModelSpace(Of BlockReference)().Count)
    End Sub

    <Fact>
    Public Sub ListSelectedBlockNames_ListsInsertsFromTheBasePoint_AndACancelKeepsTheRows()
        NodeColumns()
        ' The selection holds handles 1280, 1281 and the text 1230, and the base point is 900,0.
        ' Only the two block references give rows. Reference 1281 sits at 950,50, so its offsets
        ' are 50,50,0.
        Cad.Answer("1280 1281 1230", "900,0")
        CadModul.ListSelectedBlockNames(grid)
        ' The placeholder new row is still enabled here, so 1 is subtracted to count data rows.
        Assert.Equal(2, grid.RowCount - 1)
        Dim second = grid.Rows(1).Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value).ToList()
        Assert.Equal({"Задвижка 30ч39р", 50.0, 50.0, 0.0, 2.0}, second.Take(5))
        Assert.Equal(90, CDbl(second(5)), 6)
        Assert.Equal(30, CDbl(second(6)), 6)
        Assert.Equal({"Трубы", "", "", "", "шт", "", "Задвижка", "Открыта", "230", "0"}, second.Skip(7))
        Assert.Equal("Задвижка 30ч39р Ду100", grid.Rows(0).Cells(8).Value)
        Cad.Answer("esc")
        ' After a cancel the two rows already listed stay in place.
        Assert.Contains("Выбор отменён.", Cad.Output(Sub() CadModul.ListSelectedBlockNames(grid)))
        Assert.Equal(2, grid.RowCount - 1)
    End Sub

    <Fact>
    Public Sub InsertBlocksFromGrid_TurnsTheOffsetsByThePickedAngle_AndReportsBadRows()
        NodeColumns()
        ' Columns 1 to 3 hold offsets 10,0,0. The value "abc" in the length position is invalid
        ' and must produce the dialog checked below. The second row names a block that does not
        ' exist.
        grid.Rows.Add("Задвижка 30ч39р", 10, 0, 0, 1, 90, 30, "Трубы", "Задвижка Ду80", "30ч39р", "20", "шт", 80, "Задвижка", "Закрыта", "abc", "2")
        grid.Rows.Add("Нет такого", 0, 0, 0, 1, 0, 0, "0")
        ' The base point 100,100 and the direction point 100,200 pick an angle of 90°. Turning the
        ' offset (10,0) by 90° gives (0,10), so the reference lands at 100,110.
        Cad.Answer("100,100", "100,200")
        Dim message As String = Nothing
        Using dialogs As New Dialogs()
            message = Cad.Output(Sub() CadModul.InsertBlocksFromGrid(grid))
            Assert.Equal({"Недопустимое значение параметра длина для элемента Задвижка 30ч39р."}, dialogs.Texts)
        End Using
        Assert.Contains("Блок ""Нет такого"" не найден.", message)
        Dim insert = Cad.ModelSpace(Of BlockReference)().Last()
        Assert.Equal(100, insert.Position.X, 6)
        Assert.Equal(110, insert.Position.Y, 6)
        Assert.Equal(Math.PI / 2 + 120 * Math.PI / 180, insert.Rotation, 6)
        Dim values = CadModulTests.Values(insert)
        ' Because "abc" was rejected, Длина keeps 230.
        Assert.Equal({"Задвижка Ду80", "20", "80", "Закрыта", 230.0, CObj(1S)}, {"Наименование", "Масса", "Диаметр", "Видимость", "Длина", "Зеркало"}.Select(Function(n) values(n)))
    End Sub

    <Fact>
    Public Sub BlockAttributes_AreReadAndWritten()
        Dim id = Cad.Item(Of BlockReference)(1280).ObjectId
        Assert.Equal({"Задвижка", "Задвижка 30ч39р Ду100", "30ч39р", "шт", "25", Nothing}, CadModul.BlockAtr(id))
        ' For an entity that is not a block reference, BlockAtr returns six Nothing entries; New
        ' String(5) has indices 0 to 5.
        Assert.Equal(New String(5) {}, CadModul.BlockAtr(Cad.Item(Of DBText)(1230).ObjectId))
        CadModul.SetAttr(New List(Of String) From {"Н", "О", "1", "м", "15", "Т", "П"}, id)
        Dim values = CadModulTests.Values(Cad.Item(Of BlockReference)(1280))
        Assert.Equal({"Н", "О", "1", "м", "15", "Т", "П"}, {"Наименование", "Обозначение", "Масса", "Единица_измерения", "Диаметр", "Тип", "Примечание"}.Select(Function(n) values(n)))
        CadModul.SetOneAttr("Масса", "30", id)
        ' An unknown property name changes nothing, as the comparison of every other value below
        ' confirms.
        CadModul.SetOneAttr("Нет такого", "x", id)
        Dim after = CadModulTests.Values(Cad.Item(Of BlockReference)(1280))
        Assert.Equal("30", after("Масса"))
        Assert.Equal(values.Where(Function(v) v.Key <> "Масса"), after.Where(Function(v) v.Key <> "Масса"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        grid.Dispose()
        ' Fails the test if any call under test left a document lock open.
        Assert.Equal(0, Cad.Locks())
    End Sub
End Class
