Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>F_MT, the window of the FMT command, on the sample drawing's model space.</summary>
Public Class F_MTTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a freshly opened drawing and a newly shown F_MT.
    ''' </summary>
    Private ReadOnly doc As Document = Cad.Open()
    Private ReadOnly form As F_MT = Cad.Shown(New F_MT())

    ''' <summary>
    ''' The scan runs once here, so every kind's count and list are ready before any test body runs.
    ''' </summary>
    Public Sub New()
        form.tsFind.PerformClick()
    End Sub

    ''' <summary>
    ''' Invariant culture keeps the decimal point as "." whatever the machine's culture, so "3.5"
    ''' compares as written.
    ''' </summary>
    Private Function List(mode As RadioButton) As List(Of String())
        mode.PerformClick()
        Return form.grdData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value, Globalization.CultureInfo.InvariantCulture)).ToArray()).ToList()
    End Function

    Private Function Contents(handle As Long) As String
        Return Cad.Item(Of MText)(handle).Contents
    End Function

    <Fact>
    Public Sub Load_ListsFontsAndLayers_AndTheScanCountsEachKind()
        Assert.NotEmpty(form.cmbFont.Items)
        Assert.Equal({"0", "Рамки", "Текст", "Точки", "Трубы"}, form.cmbLayer.Items.Cast(Of String)())
        ' Each radio button's caption carries the number of entities of its kind found by the
        ' scan.
        Assert.Equal({"Мультитекст - 3", "Однострочный текст - 3", "Мультивыноска - 1", "Полилиния - 2", "Точка - 2", "Круг - 2"}, {form.rbtnMT, form.rbtnText, form.rbtnML, form.rbtnPL, form.rbtnPoint, form.rbtnCircle}.Select(Function(r) r.Text))
    End Sub

    <Fact>
    Public Sub EachKind_ListsItsEntitiesWithTheirPlaceAndText()
        Dim texts = List(form.rbtnMT)
        ' A multiline-text row holds the handle, X, Y and Z, the plain text, the raw contents with
        ' format codes, the style, the layer and the height.
        Assert.Equal({"1240", "500", "0", "0", "Насосная" & vbLf & "Станция", "{\fArial|b0|i0|c204|p34;Насосная}\PСтанция", "Standard", "Текст", "3.5"}, texts(0))
        ' The replace list holds the fonts named in the texts' format codes.
        Assert.Equal({"Arial", "Times New Roman"}, form.cmbReplace.Items.Cast(Of String)())
        Assert.Equal({"1250", "600", "0", "0", "Узел 1"}, List(form.rbtnML).Single().Take(5))
        Assert.Equal({"1230", "1231", "1232"}, List(form.rbtnText).Select(Function(r) r(0)))
        ' The last column is the length: one 100-unit edge plus two of 100√2, about 382.84.
        Assert.Equal({"1200", "0", "0", "0", "", "", "", "Трубы", CStr(200 * Math.Sqrt(2) + 100)}, List(form.rbtnPL)(0))
        Assert.Equal({"710", "5", "12"}, List(form.rbtnPoint)(1).Skip(1).Take(3))
        Assert.Equal({"1271", "820", "10", "4", "", "", "", "Точки", "1"}, List(form.rbtnCircle)(1))
    End Sub

    <Fact>
    Public Sub Fonts_AreReplacedWithBoldAndItalicSwitches_AndFormattingIsReset()
        List(form.rbtnMT)
        form.cmbFont.SelectedIndex = 0
        Dim font = form.cmbFont.Text
        form.chkFont.Checked = True
        form.btnB.PerformClick()
        form.btnFindRepl.PerformClick()
        ' The chosen font replaces the old one, and btnB switches bold on (b1) while italic stays
        ' i0. Text 1242 has no format codes and is left unchanged.
        Assert.Equal("{\f" & font & "|b1|i0|c204|p34;Насосная}\PСтанция", Contents(1240))
        Assert.Equal("{\f" & font & "|b1|i0|c204|p18;12.5}", Contents(1241))
        Assert.Equal("Без форматирования", Contents(1242))
        form.btnSbrosMT.PerformClick()
        ' Resetting removes the braces and font codes but keeps the \P paragraph break.
        Assert.Equal({"Насосная\PСтанция", "12.5"}, {Contents(1240), Contents(1241)})
        List(form.rbtnML)
        form.btnSbrosMT.PerformClick()
        ' For the multileader, the reset is checked on its contents and its colour.
        Assert.Equal({"ML", "3"}, {Cad.Item(Of MLeader)(1250)._Contents, CStr(Cad.Item(Of MLeader)(1250)._ColorIndex)})
    End Sub

    <Fact>
    Public Sub PointsAndPolylines_TakeTheLevel_AndPointDisplayIsSet()
        ' The level box keeps only digits: "7a" becomes "7".
        form.txtLevel.Text = "7a"
        Assert.Equal("7", form.txtLevel.Text)
        List(form.rbtnPoint)
        form.chkLayer.Checked = True
        ' With the layer filter on Трубы, neither point lies on that layer, so their Z values stay
        ' at 10 and 12.
        form.cmbLayer.SelectedItem = "Трубы"
        Using New Dialogs()
            form.txtPolyPoint.PerformClick()
        End Using
        Assert.Equal({10.0, 12.0}, Cad.ModelSpace(Of DBPoint)().Select(Function(p) p._Position.Z))
        form.chkLayer.Checked = False
        ' Without the filter, both points take level 7.
        Using dialogs As New Dialogs()
            form.txtPolyPoint.PerformClick()
            Assert.Equal({"Выполненно"}, dialogs.Texts)
        End Using
        Assert.Equal({New Point3d(700, 0, 7), New Point3d(710, 5, 7)}, Cad.ModelSpace(Of DBPoint)().Select(Function(p) p._Position))
        ' A size of "2.6" is stored as the Short 3 in PDSIZE. Style index 8 sets PDMODE to 34.
        form.txtPSize.Text = "2.6"
        form.cmbStylePoint.SelectedIndex = 8
        Assert.Equal({CObj(3S), 34}, {doc.Database.Variables("PDSIZE"), doc.Database.Variables("PDMODE")})
        List(form.rbtnPL)
        ' With explode on, every polyline is replaced by lines. The first has 3 segments and the
        ' second 8, and Skip(3) passes over lines already in the drawing. Every new line sits at Z
        ' 7.
        form.chkExploid.Checked = True
        Using New Dialogs()
            form.txtPolyPoint.PerformClick()
        End Using
        Assert.Empty(Cad.ModelSpace(Of Polyline)())
        Dim lines = Cad.ModelSpace(Of Line)().Skip(3).ToList()
        Assert.Equal(3 + 8, lines.Count)
        Assert.All(lines, Sub(l) Assert.Equal(7, l.StartPoint.Z))
    End Sub

    <Fact>
    Public Sub LayerFilter_AndNumericTextsInBlue()
        List(form.rbtnText)
        form.chkLayer.Checked = True
        form.cmbLayer.SelectedItem = "Точки"
        ' Only the third text lies on layer Точки, so it is the only row left visible.
        Assert.Equal({False, False, True}, form.grdData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Visible))
        form.chkLayer.Checked = False
        Assert.All(form.grdData.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.True(r.Visible))
        ' Reading the shown values formats the cells, as painting does.
        Dim shown = form.grdData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(4).FormattedValue).ToList()
        ' Texts 1230 and 1232 turn blue and 1231 stays black.
        Assert.Equal({Color.Blue, Color.Black, Color.Blue}, form.grdData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.DefaultCellStyle.ForeColor))
    End Sub

    <Fact>
    Public Sub ShowRow_ZoomsOnItAndHighlightsOnlyIt()
        Using dialogs As New Dialogs()
            ' With no rows listed, View only reports the empty table.
            form.tsView.PerformClick()
            Assert.Equal({"Пустая таблица данных"}, dialogs.Texts)
        End Using
        List(form.rbtnText)
        form.grdData.CurrentCell = form.grdData.Rows(0).Cells(1)
        form.tsView.PerformClick()
        form.grdData.CurrentCell = form.grdData.Rows(1).Cells(1)
        form.tsView.PerformClick()
        ' Only the second view counts: the window runs from 400,20 to 402.5,22.5. Only that row's
        ' text is highlighted, and the first one is no longer highlighted.
        Assert.Equal({400.0, 20, 0, 402.5, 22.5, 0}, doc.Com.View.SelectMany(Function(p) CType(p, Double())))
        Assert.Equal({False, True}, {Cad.Item(Of DBText)(1230).Highlighted, Cad.Item(Of DBText)(1231).Highlighted})
    End Sub

    <Fact>
    Public Sub PointsAreMadeFromNumericTextsAndCircles_ShiftedByThePickedOffset()
        List(form.rbtnText)
        form.grdData.CurrentCell = form.grdData.Rows(0).Cells(1)
        ' The picked point 403,5 becomes the offset 3,5 shown in the labels.
        Cad.Answer("403,5")
        form.tsAddPoint.PerformClick()
        Assert.Equal({"3", "5"}, {form.lblX.Text, form.lblY.Text})
        ' A cancelled pick keeps the previous offset.
        Cad.Answer("esc")
        form.tsAddPoint.PerformClick()
        Assert.Equal({"3", "5"}, {form.lblX.Text, form.lblY.Text})
        Using New Dialogs()
            form.tsCreatPoint.PerformClick()
            List(form.rbtnCircle)
            form.tsCreatPoint.PerformClick()
        End Using
        ' Circle points take the offset and use the radius as Z: circle 1271 at 820,10 with radius
        ' 4 gives 823,15,4.
        Assert.Equal({New Point3d(403, 5, 152.4), New Point3d(423, 45, 148.75), New Point3d(803, 5, 3), New Point3d(823, 15, 4)}, Cad.ModelSpace(Of DBPoint)().Skip(2).Select(Function(p) p._Position))
    End Sub

    <Fact>
    Public Sub PointsAreSavedToTheFile_AndALongListingStops()
        ' The folder is created only if it is missing, and the Finally block deletes it only in
        ' that case.
        Dim folder = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Spec")
        Dim created = Not IO.Directory.Exists(folder)
        IO.Directory.CreateDirectory(folder)
        Try
            Using dialogs As New Dialogs()
                form.tsSavePoint.PerformClick()
                Assert.StartsWith("Сохранено - ", dialogs.Texts.Single())
            End Using
            ' Each point is written as "Pts" with its number, then X, Y and Z, one per CRLF line,
            ' to a fixed file name.
            Assert.Equal("Pts1 700 0 10" & vbCrLf & "Pts2 710 5 12", IO.File.ReadAllText(IO.Path.Combine(folder, "Pts PENZ-пробел.txt")))
        Finally
            IO.File.Delete(IO.Path.Combine(folder, "Pts PENZ-пробел.txt"))
            If created Then IO.Directory.Delete(folder)
        End Try
        ' The handler presses Cancel as soon as a row is added, so listing stops after one row.
        AddHandler form.grdData.RowsAdded, Sub() form.tsCancel.PerformClick()
        Assert.Single(List(form.rbtnPL))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cad.CloseWindows()
        ' Fails the test if the form left a document lock open.
        Assert.Equal(0, Cad.Locks())
    End Sub
End Class
