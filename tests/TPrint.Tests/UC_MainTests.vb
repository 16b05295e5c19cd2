Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>UC_Main, the sheet editor of the LEdit palette, on the sample drawing.</summary>
Public Class UC_MainTests
    Implements IDisposable

    ''' <summary>
    ''' Fields initialise in order, so the sample drawing is open before UC_Main is shown and loads
    ''' its sheets.
    ''' </summary>
    Private ReadOnly doc As Document = Cad.Open()
    ''' <summary>
    ''' Every test starts from a newly opened drawing and a newly shown control.
    ''' </summary>
    Private ReadOnly uc As UC_Main = Cad.Shown(New UC_Main())

    Private Function Row(name As String) As DataGridViewRow
        ' Column 1 holds the layout name. First throws when no row has that name, which fails the
        ' test.
        Return uc.grdLayout.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(1).Value) = name)
    End Function

    Private Function Sheets() As List(Of String)
        Return uc.grdLayout.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)).ToList()
    End Function

    Private Sub Choose(name As String, Optional column As Integer = 1)
        ' Setting CurrentCell is how these tests select a row, and the toolbar buttons used below
        ' act on the row chosen this way.
        uc.grdLayout.CurrentCell = Row(name).Cells(column)
    End Sub

    ''' <summary>Clicks the "Клик" cell of the sheet.</summary>
    Private Sub ClickSheet(name As String)
        Choose(name, 2)
        ' Setting CurrentCell does not raise CellClick, so OnCellClick is invoked directly for
        ' column 2, the "Клик" cell.
        Cad.Raise(uc.grdLayout, "OnCellClick", New DataGridViewCellEventArgs(2, uc.grdLayout.CurrentCell.RowIndex))
    End Sub

    Private Sub Edit(name As String, column As Integer, value As String)
        Choose(name, column)
        ' The value goes through the editing control between BeginEdit and EndEdit, so the grid's
        ' validation and commit handlers run as they do for typed input.
        uc.grdLayout.BeginEdit(False)
        uc.grdLayout.EditingControl.Text = value
        uc.grdLayout.EndEdit()
    End Sub

    Private Function SheetViewport(name As String) As Viewport
        ' GetViewports lists the paper-space viewport first, so index 1 is the first floating
        ' viewport.
        Return doc.Database.Layout(name).GetViewports()(1).Resolve()
    End Function

    Private Shared Function TempDrawing() As String
        ' Tests that save or import work on a copy, so the sample file stays unchanged.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "plan-" & Guid.NewGuid().ToString("N") & ".dwg")
        IO.File.Copy(Cad.Sample, path)
        Return path
    End Function

    <Fact>
    Public Sub Load_ListsSheetsPlottersStylesAndViewportCentres()
        ' Model comes first, followed by the sheets in tab order.
        Assert.Equal({"Model", "Лист1", "Лист2"}, Sheets())
        Assert.Equal({"(1301)", "Лист1", "Клик", "monochrome.ctb", 1, 1}, Row("Лист1").Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))
        Assert.Equal({"DWG To PDF.pc3", "None", "Office Printer.pc3"}, uc.cmbPrint.Items.Cast(Of String)())
        Assert.Equal({"acad.ctb", "Grayscale.ctb", "monochrome.ctb"}, uc.cmbStyle.Items.Cast(Of String)())
        ' The centres are formatted with the invariant culture, so decimals read with a point.
        ' Each sheet lists two floating viewports.
        Assert.Equal({"Лист1 148.5 105", "Лист1 500 20", "Лист2 105 148.5", "Лист2 225 25"}, uc.grdVport.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1} {2}", r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value)))
    End Sub

    <Fact>
    Public Sub ClickingASheet_MakesItCurrent_AndShowsItsSettings_AndAPlotterItsMedia()
        ClickSheet("Лист1")
        Assert.Equal("Лист1", doc.Database.CurrentLayout)
        ' The centre 500, 20 is Лист1's second viewport in grdVport, not its first at 148.5, 105.
        Assert.Equal({"DWG To PDF.pc3", "ISO_full_bleed_A4_(297.00_x_210.00_MM)", "monochrome.ctb", "2", "500", "20", "1", "0"}, {uc.cmbPrint.Text, uc.cmbFormat.Text, uc.cmbStyle.Text, uc.txtVport.Text, uc.txtX.Text, uc.txtY.Text, uc.txtS.Text, uc.txtAngle.Text})
        ' Лист1's media is 297 wide by 210 high and checks rbtnAlb. Лист2 later checks rbtnKniga.
        Assert.True(uc.rbtnAlb.Checked)
        Assert.EndsWith("Millimeters", uc.grpPrint.Text)
        ClickSheet("Лист2")
        Assert.True(uc.rbtnKniga.Checked)
        ' The media list holds the four sizes offered for the plotter of the clicked sheet.
        Assert.Equal({"ISO_A4_(210.00_x_297.00_MM)", "ISO_full_bleed_A4_(210.00_x_297.00_MM)", "ISO_full_bleed_A4_(297.00_x_210.00_MM)", "Letter_(8.50_x_11.00_Inches)"}, uc.cmbFormat.Items.Cast(Of String)())
        LayoutManager.Current.CreateLayout("Пустой")
        ' A layout created outside the control is listed only after refresh.
        uc.tsRefresh.PerformClick()
        ClickSheet("Пустой")
        Assert.Equal("2", uc.txtVport.Text)
        ' After one of Лист2's viewports is erased, clicking the sheet again re-reads the count,
        ' which drops to 1.
        SheetViewport("Лист2").IsErased = True
        ClickSheet("Лист2")
        Assert.Equal("1", uc.txtVport.Text)
    End Sub

    <Fact>
    Public Sub ViewportEdits_CentreAndArrows_PanByThePaperSize_AndCloneFirst()
        LayoutManager.Current.CurrentLayout = "Лист2"
        ' Лист2 is made current without a click, and btnEdit_VP still moves Лист2's viewport to
        ' the typed centre.
        uc.txtX.Text = "110" : uc.txtY.Text = "40" : uc.txtS.Text = "1"
        uc.btnEdit_VP.PerformClick()
        Assert.Equal(New Point2d(110, 40), SheetViewport("Лист2").ViewCenter)
        ClickSheet("Лист1")
        uc.txtX.Text = "600.6" : uc.txtY.Text = "30" : uc.txtS.Text = "2"
        uc.btnEdit_VP.PerformClick()
        ' The centre is applied as typed, 600.6, along with scale 2.
        Assert.Equal(New Point2d(600.6, 30), SheetViewport("Лист1").ViewCenter)
        Assert.Equal(2, SheetViewport("Лист1").CustomScale)
        uc.btnCentr.PerformClick()
        ' btnCentr rounds the centre: 600.6 becomes 601, and 30 stays.
        Assert.Equal(New Point2d(601, 30), SheetViewport("Лист1").ViewCenter)
        uc.btnRight.PerformClick()
        ' btnRight moves X by 138.5, from 601 to 739.5.
        Assert.Equal(New Point2d(739.5, 30), SheetViewport("Лист1").ViewCenter)
        uc.btnLD.PerformClick()
        ' btnLD moves X back by the same 138.5, to 601, and Y down by 95, from 30 to −65.
        Assert.Equal(New Point2d(601, -65), SheetViewport("Лист1").ViewCenter)
        ' With chkKlon checked, an arrow first copies the sheet. The copy Лист1-3 becomes current
        ' and moves back up by 95 to 601, 30, while Лист1 keeps 601, −65.
        uc.chkKlon.Checked = True
        Choose("Лист1")
        uc.btnUp.PerformClick()
        Assert.Equal("Лист1-3", doc.Database.CurrentLayout)
        Assert.Equal(New Point2d(601, 30), SheetViewport("Лист1-3").ViewCenter)
        Assert.Equal(New Point2d(601, -65), SheetViewport("Лист1").ViewCenter)
    End Sub

    <Fact>
    Public Sub SheetsAreCopiedRenamedAndReordered_WithTheirRefusals()
        Choose("Лист2")
        uc.КопироватьToolStripButton.PerformClick()
        Choose("Model")
        ' Copying Model adds nothing, so only Лист2-3 is new.
        uc.КопироватьToolStripButton.PerformClick()
        Assert.Equal({"Model", "Лист1", "Лист2", "Лист2-3"}, Sheets())
        ' Spaces around a new name are trimmed, so " Новый " renames the layout to "Новый".
        Edit("Лист2-3", 1, " Новый ")
        Assert.True(doc.Database.Layouts.Contains("Новый"))
        Assert.False(doc.Database.Layouts.Contains("Лист2-3"))
        ' A name already in the drawing is refused with a command-line message, and the cell goes
        ' back to the old name.
        Dim message = Cad.Output(Sub() Edit("Новый", 1, "Лист1"))
        Assert.Contains("Лист Лист1 уже есть в чертеже.", message)
        Assert.Equal("Новый", Row("Новый").Cells(1).Value)
        uc.tsRefresh.PerformClick()
        ' Column 5 is the tab order. Giving Лист2 order 1 moves it ahead of Лист1, and the others
        ' renumber to 2 and 3.
        Edit("Лист2", 5, "1")
        Assert.Equal({"Model", "Лист2", "Лист1", "Новый"}, Sheets())
        Assert.Equal({1, 2, 3}, {"Лист2", "Лист1", "Новый"}.Select(Function(n) doc.Database.Layout(n).TabOrder))
        ' Order 0 leaves Лист1 at 2.
        Edit("Лист1", 5, "0")
        Assert.Equal(2, CInt(Row("Лист1").Cells(5).Value))
        Using dialogs As New Dialogs()
            ' Order 9, more than the number of sheets, shows one dialog and also leaves 2.
            Edit("Лист1", 5, "9")
            Assert.Single(dialogs.Texts)
        End Using
        Assert.Equal(2, CInt(Row("Лист1").Cells(5).Value))
    End Sub

    <Fact>
    Public Sub SheetsAreDeleted_ButNotModel_AndStylesChanged()
        Choose("Model")
        Using dialogs As New Dialogs()
            ' Deleting Model is refused with one dialog.
            uc.tsDelete.PerformClick()
            Assert.Equal({"Модель нельзя удалять"}, dialogs.Texts)
        End Using
        Choose("Лист2")
        ' The dialog answer "Yes" confirms the deletion.
        Using New Dialogs("Yes")
            uc.tsDelete.PerformClick()
        End Using
        Assert.Equal({"Model", "Лист1"}, Sheets())
        Assert.False(doc.Database.Layouts.Contains("Лист2"))
        ' With two rows selected, tsStyle applies the combo's style to every selected row, Model
        ' included, once confirmed.
        uc.grdLayout.ClearSelection()
        Row("Model").Selected = True
        Row("Лист1").Selected = True
        uc.cmbStyle.SelectedItem = "Grayscale.ctb"
        Using New Dialogs("Yes")
            uc.tsStyle.PerformClick()
        End Using
        Assert.Equal({"Grayscale.ctb", "Grayscale.ctb"}, {"Model", "Лист1"}.Select(Function(n) doc.Database.Layout(n).CurrentStyleSheet))
        ClickSheet("Лист1")
        ' The style is set after clicking, because clicking a sheet loads that sheet's own style
        ' into cmbStyle. btnStyle then changes only the current row, so Model keeps Grayscale.
        uc.cmbStyle.SelectedItem = "acad.ctb"
        Choose("Model")
        uc.btnStyle.PerformClick()
        Choose("Лист1")
        uc.btnStyle.PerformClick()
        Assert.Equal({"Grayscale.ctb", "acad.ctb"}, {"Model", "Лист1"}.Select(Function(n) doc.Database.Layout(n).CurrentStyleSheet))
    End Sub

    <Fact>
    Public Sub ResizeToAMedia_FitsTheViewportToThePaper()
        ClickSheet("Лист1")
        ' Х297 switches Лист1 from the landscape to the portrait full-bleed A4 media and refits
        ' the viewport to 210 by 297.
        Dim message = Cad.Output(Sub() uc.Х297ToolStripMenuItem.PerformClick())
        Assert.Contains("Преобразовано из формата ISO_full_bleed_A4_(297.00_x_210.00_MM) в формат ISO_full_bleed_A4_(210.00_x_297.00_MM)", message)
        Dim viewport = SheetViewport("Лист1")
        Assert.Equal({466.5, 73.5, 210, 297}, {viewport.ViewCenter.X, viewport.ViewCenter.Y, viewport.Width, viewport.Height})
        uc.cmbFormat.Text = "ISO_full_bleed_A3_(297.00_x_420.00_MM)"
        uc.txtS.Text = "2"
        ' btnFormat applies both the typed media and the scale: the height becomes 420 and the
        ' scale 2.
        uc.btnFormat.PerformClick()
        Assert.Equal("ISO_full_bleed_A3_(297.00_x_420.00_MM)", doc.Database.Layout("Лист1").CanonicalMediaName)
        Assert.Equal({505, 77.5, 420, 2}, {SheetViewport("Лист1").ViewCenter.X, SheetViewport("Лист1").ViewCenter.Y, SheetViewport("Лист1").Height, SheetViewport("Лист1").CustomScale})
    End Sub

    <Fact>
    Public Sub ZoomToTheSheetInModel_OnlyWithoutTwist_AndSheetLabels()
        ClickSheet("Лист1")
        uc.СЛистаВМодельToolStripMenuItem.PerformClick()
        ' The view is two corners, rounded to 6 places to absorb floating error. Their midpoint,
        ' (347.65 + 652.35) / 2 = 500 and (−84.5 + 124.5) / 2 = 20, is Лист1's viewport centre.
        Assert.Equal({347.65, -84.5, 0, 652.35, 124.5, 0}, doc.Com.View.SelectMany(Function(p) CType(p, Double())).Select(Function(v) Math.Round(v, 6)))
        uc.txtAngle.Text = "15"
        ' A twist of 15 blocks the zoom, and the command line explains why.
        Assert.Contains("Zoom не возможен", Cad.Output(Sub() uc.СЛистаВМодельToolStripMenuItem.PerformClick()))
        Using New Dialogs()
            ' One label is written per floating viewport, two for each sheet. The label for
            ' Лист1's second viewport sits at its centre 500, 20 with height 5.
            uc.МеткаЛистаToolStripMenuItem.PerformClick()
        End Using
        Dim labels = Cad.ModelSpace(Of DBText)().Where(Function(t) t.Layer = "Lorvilio_имя листа").ToList()
        Assert.Equal({"Лист1", "Лист1", "Лист2", "Лист2"}, labels.Select(Function(t) t.TextString))
        Assert.Equal(New Point3d(500, 20, 0), labels(1).Position)
        Assert.Equal(5, labels(1).Height)
        Dim layer = CType(doc.Database.LayerTable("Lorvilio_имя листа").Resolve(), LayerTableRecord)
        ' The label layer is created non-plotting and coloured 255, 0, 0.
        Assert.False(layer._IsPlottable)
        Assert.Equal({255, 0, 0}, {layer._Color.R, layer._Color.G, layer._Color.B}.Select(Function(c) CInt(c)))
    End Sub

    <Fact>
    Public Sub FramesTab_CountsTheFrames_AndInsertsTheNextWithItsFormatAndAttributes()
        ' Tab index 2 counts the Форматы blocks. The sample has one, so the next number offered is
        ' 2.
        uc.TabControl1.SelectedIndex = 2
        Assert.Equal("Количество блоков Форматы: 1", uc.lblCount.Text)
        Assert.Equal("2", uc.txtNum.Text)
        uc.txtPref.Text = "Л-" : uc.txtSuf.Text = "/A"
        ' The sample label joins prefix, number and suffix.
        Assert.Equal("Л-2/A", uc.lblSampleList.Text)
        uc.txtScaleBlock.Text = "abc"
        ' Text that is not a number falls back to 1.
        Assert.Equal("1", uc.txtScaleBlock.Text)
        uc.txtScaleBlock.Text = "2"
        uc.txtAngleBlock.Text = "90x"
        ' The angle box keeps only its digits, so "90x" becomes "90".
        Assert.Equal("90", uc.txtAngleBlock.Text)
        uc.cmbAtrFormat.SelectedIndex = 2
        ' Cad.Answer queues 100,50 as the answer to the insertion-point prompt that the click
        ' raises.
        Cad.Answer("100,50")
        Cad.Raise(uc.picPasteOne, "OnClick", EventArgs.Empty)
        Dim frame = Cad.ModelSpace(Of BlockReference)().Last()
        Assert.Equal({"Форматы", "(100,50,0)", "2"}, {frame.Definition.Name, frame.Position.ToString(), frame.ScaleFactors.X.ToString()})
        Dim values = frame.DynamicBlockReferencePropertyCollection.Select(Function(p) p.Value).ToList()
        ' Format index 2 writes 297 and 420 as Short values, and the typed 90 becomes −π/2.
        ' CObj(2S) makes the expected array an Object array, so each element compares by type and
        ' value.
        Assert.Equal({CObj(2S), 297S, 420S, -Math.PI / 2}, values)
        Assert.Equal({"Имя=Л-2/A", "УГОЛ=90", "DATA=А3 альбомx297x420"}, frame.Attributes.Select(Function(a) CType(a.Resolve(), AttributeReference)).Select(Function(a) a.Tag & "=" & a.TextString))
        ' The counter moves to the next number after an insertion.
        Assert.Equal("3", uc.txtNum.Text)
    End Sub

    <Fact>
    Public Sub OpeningADrawingFile_ShowsItsVersion_AndSavesA2010Copy()
        ' The file gets an upper-case .DWG extension, so the check below can derive the copy's
        ' name by replacing ".DWG" with "-2010.dwg".
        Dim path = IO.Path.ChangeExtension(TempDrawing(), ".DWG")
        IO.File.Move(IO.Path.ChangeExtension(path, ".dwg"), path)
        ' Dialog answers are used in order: the file, OK, Yes to resave, OK. The first recorded
        ' text is skipped, and the remaining three are checked.
        Using dialogs As New Dialogs(path, "OK", "Yes", "OK")
            uc.ToolStripButton1.PerformClick()
            Assert.Equal({"Версия чертежа: AutoCAD 2007" & vbCrLf & path, "Сохранить в 2010?", "Чертеж успешно пересохранен в AutoCAD 2010."}, dialogs.Texts.Skip(1))
        End Using
        Dim copy = path.Replace(".DWG", "-2010.dwg")
        ' The copy carries the newer version line, and the opened file keeps its own.
        Assert.Contains("Version = AC1024", IO.File.ReadAllText(copy))
        Assert.Contains("Version = AC1021", IO.File.ReadAllText(path))
        IO.File.Delete(path) : IO.File.Delete(copy)
    End Sub

    <Fact>
    Public Sub AnotherDrawing_Reloads_AndALayoutIsImportedFromAFile()
        Dim path = TempDrawing()
        ' Opening another document makes the control reload, now with that document's Model and
        ' Layout1.
        Core.Application.DocumentManager.Open(Nothing)
        Assert.Equal({"Model", "Layout1"}, Sheets())
        ' The first answer picks the file and the second the layout. Лист2 arrives with both of
        ' its entries from GetViewports.
        Using New Dialogs(path, "Лист2")
            uc.tsImportLayout.PerformClick()
        End Using
        Assert.Equal({"Model", "Layout1", "Лист2"}, Sheets())
        Assert.Equal(2, Core.Application.DocumentManager.MdiActiveDocument.Database.Layout("Лист2").GetViewports().Count)
        Dim message As String = Nothing
        ' A name that is not in the file is refused with a message, and nothing is imported.
        Using New Dialogs(path, "Нет")
            message = Cad.Output(Sub() uc.tsImportLayout.PerformClick())
        End Using
        Assert.Contains("Лист 'Нет' не может быть экспортирован", message)
        IO.File.Delete(path)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cad.CloseWindows()
        ' Closing must release every document lock, so a non-zero count fails the test.
        Assert.Equal(0, Cad.Locks())
    End Sub
End Class
