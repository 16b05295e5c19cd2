Imports System.Data.SQLite
Imports AcadStandIn
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' UC_Montaj is behind TMontaj's year check, so the tests create it directly, in a palette as
''' TMontaj does, over a catalogue of four elements and a settings file.
''' </summary>
Public Class UC_MontajTests
    Implements IDisposable

    ''' <summary>
    ''' The catalogue and the settings file sit next to the test assembly, the folder UC_Montaj
    ''' reads.
    ''' </summary>
    Private Shared ReadOnly folder As String = My.Application.Info.DirectoryPath
    Private ReadOnly catalogue As String = IO.Path.Combine(folder, "TRex_bd.sqlite")
    Private ReadOnly settings As String = IO.Path.Combine(folder, "Trex_setting")
    Private ReadOnly doc As Document = Cad.Open()
    ''' <summary>
    ''' The control is built by a field initialiser, before New writes its files. Its data is read
    ''' once the palette shows it.
    ''' </summary>
    Private ReadOnly uc As New UC_Montaj()

    Public Sub New()
        ' Clearing pools lets the catalogue file be overwritten even if an earlier connection was
        ' left pooled.
        SQLiteConnection.ClearAllPools()
        ' Every test starts from the resource catalogue. Its elements table is empty, so the four
        ' rows below get ids 1 to 4.
        IO.File.WriteAllBytes(catalogue, Global.TPrint.My.Resources.TRex_bd)
        Sql("INSERT INTO elements (fullName, gost, massa, edinica, diam, smallName, prim) VALUES
            ('Задвижка 30ч39р Ду50', 'ГОСТ 1', 12.5, 'шт', 50, 'Задвижка', 'п1'), ('Задвижка 30ч39р Ду100', 'ГОСТ 1', 25, 'шт', 100, 'Задвижка', ''),
            ('Задвижка 30ч39р Ду200', 'ГОСТ 1', 60, 'шт', 200, 'Задвижка', ''), ('Труба 100', 'ГОСТ 2', 10, 'м', 100, 'Труба', '')")
        ' The fields are type, block name, scale, layer and a visibility flag. Only Задвижка is
        ' listed here; Load adds Труба with defaults.
        IO.File.WriteAllText(settings, "Задвижка;Задвижка 30ч39р;2;Трубы;True")
        Dim palette As New Autodesk.AutoCAD.Windows.PaletteSet("Монтажка")
        ' Adding the control to a visible palette is what triggers its Load.
        palette.Add("MyPaletteTab", uc)
        palette.Visible = True
    End Sub

    Private Function Sql(query As String) As Object
        Using connection As New SQLiteConnection($"Data Source={catalogue};Version=3;")
            connection.Open()
            Using command As New SQLiteCommand(query, connection)
                ' ExecuteScalar returns the first column of the first row, or Nothing when there
                ' is no row, as with INSERT or UPDATE.
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Function Group(index As Integer, name As String) As Control
        ' Each type's group box holds controls suffixed with its index. Single fails unless
        ' exactly one group holds that combo.
        Return uc.pnlElements.Controls.Cast(Of GroupBox)().Single(Function(g) g.Controls.ContainsKey("cmbGroup" & index)).Controls(name & index)
    End Function

    Private Shared Function Values(handle As Long) As Dictionary(Of String, Object)
        ' This maps each dynamic property name of the block with that handle to its value.
        Return Cad.Item(Of BlockReference)(handle).DynamicBlockReferencePropertyCollection.ToDictionary(Function(p) p.PropertyName, Function(p) p.Value)
    End Function

    Private Sub Key(control As Control, keys As Keys)
        ' OnKeyDown is invoked directly, so the grid and box key handlers run without real
        ' keyboard input.
        Cad.Raise(control, "OnKeyDown", New KeyEventArgs(keys))
    End Sub

    ''' <summary>The user selects the rows by their headers and presses Delete.</summary>
    Private Sub Delete(grid As DataGridView, ParamArray rows As Integer())
        grid.ClearSelection()
        For Each row In rows
            grid.Rows(row).Selected = True
        Next
        ' Only the rows selected by the loop are removed.
        Key(grid, Keys.Delete)
    End Sub

    <Fact>
    Public Sub Load_FillsTheCatalogueNodesSettingsAndLists_WithAGroupPerType()
        ' One is subtracted for the grid's new-row placeholder.
        Assert.Equal(4, uc.grdBD.Rows.Count - 1)
        ' Column 0, the id, is hidden. Columns 1, 3 and 7 carry the headers checked here.
        Assert.Equal({"Наименование", "Масса", "Примечание"}, {1, 3, 7}.Select(Function(i) uc.grdBD.Columns(i).HeaderText))
        Assert.Equal(0, uc.lstUzel.Items.Count)
        Assert.Equal({"Задвижка", "Труба"}, uc.cmbDB.Items.Cast(Of String)())
        Assert.Equal({"Задвижка", "Задвижка 30ч39р", "2", "Трубы", "True"}, uc.grdSetting.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))
        ' Труба is missing from the settings file, so it shows scale 1 and an empty block name and
        ' layer.
        Assert.Equal({"Труба", "", "1", ""}, uc.grdSetting.Rows(1).Cells.Cast(Of DataGridViewCell)().Take(4).Select(Function(c) CStr(c.Value)))
        ' The layer column offers exactly GetLayerList, and the block column offers 12 items.
        Assert.Equal(CadModul.GetLayerList(), CType(uc.grdSetting.Columns(3), DataGridViewComboBoxColumn).Items.Cast(Of String)())
        Assert.Equal(12, CType(uc.grdSetting.Columns(1), DataGridViewComboBoxColumn).Items.Count)
        ' The panel holds one group per type, in the reverse of cmbDB's order.
        Assert.Equal({"Труба", "Задвижка"}, uc.pnlElements.Controls.Cast(Of GroupBox)().Select(Function(g) g.Text))
        ' Load queues exactly one command to the command line.
        Assert.Equal({"SubSelectEvents " & vbCr}, CommandLine.Queued)
    End Sub

    <Fact>
    Public Sub AnElement_ShowsItsSize_TheDiameterFilterNarrowsTheList_AndItsBlockIsInserted()
        Dim elements = CType(Group(0, "cmbGroup"), ComboBox)
        Assert.Equal({"Задвижка 30ч39р Ду50 ID: 1", "Задвижка 30ч39р Ду100 ID: 2", "Задвижка 30ч39р Ду200 ID: 3"}, elements.Items.Cast(Of String)())
        ' The diameter range takes effect only once lblFiltr is checked. The range 60 to 150 keeps
        ' only Ду100.
        uc.numMinD.Value = 60 : uc.numMaxD.Value = 150
        CType(Group(0, "lblFiltr"), CheckBox).Checked = True
        Assert.Equal({"Задвижка 30ч39р Ду100 ID: 2"}, elements.Items.Cast(Of String)())
        ' Clicking before an element is chosen only changes lblGroup's prompt.
        CType(Group(0, "btnGroup"), Button).PerformClick()
        Assert.Equal("Выберите элемент", Group(0, "lblGroup").Text)
        elements.SelectedIndex = 0
        Assert.Equal("Размер элемента: 100", Group(0, "lblGroup").Text)
        ' The answers are the insertion point, then 45 degrees, which is stored as π/4, then "esc"
        ' for the next prompt.
        Cad.Answer("10,20", "45", "esc")
        CType(Group(0, "btnGroup"), Button).PerformClick()
        Dim insert = Cad.ModelSpace(Of BlockReference)().Last()
        ' Block name, layer and scale come from the type's settings row, not from the element.
        Assert.Equal({"Задвижка 30ч39р", "(10,20,0)", "Трубы", "2"}, {insert.Definition.Name, insert.Position.ToString(), insert.Layer, insert.ScaleFactors.X.ToString()})
        Assert.Equal(Math.PI / 4, insert.Rotation, 9)
        Dim written = Values(insert.Handle)
        ' The catalogue values of id 2 are written into the block's dynamic properties, the mass
        ' as "25".
        Assert.Equal({"Задвижка 30ч39р Ду100", "ГОСТ 1", "25", "100", "Задвижка"}, {"Наименование", "Обозначение", "Масса", "Диаметр", "Тип"}.Select(Function(n) written(n)))
    End Sub

    <Fact>
    Public Sub Catalogue_PasteSaveFilterAndNumericErrors()
        uc.TabControl1.SelectedTab = uc.tabDB
        Assert.Equal({"Наименование", "False"}, {uc.grdBD.Columns(1).HeaderText, CStr(uc.grdBD.Columns(0).Visible)})
        uc.grdBD.CurrentCell = uc.grdBD.Rows(3).Cells(1)
        ' Tabs split cells and line feeds split rows. The first line overwrites fullName, gost and
        ' massa of id 4 and keeps its diameter and type. The second line adds id 5. "12,5" is
        ' saved as 12.5.
        Clipboard.SetText("Труба 150" & vbTab & "ГОСТ 2" & vbTab & "12,5" & vbLf & "Отвод 90" & vbTab & "ГОСТ 3" & vbTab & "1,5" & vbTab & "шт" & vbTab & "100" & vbTab & "Отвод")
        uc.tsPaste.PerformClick()
        uc.grdBD.Rows(0).Cells(1).Value = "Задвижка Ду50 изм."
        uc.grdBD.CurrentCell = uc.grdBD.Rows(1).Cells(3)
        uc.grdBD.BeginEdit(False)
        uc.grdBD.EditingControl.Text = "abc"
        uc.grdBD.EndEdit()
        ' Text in the numeric Масса column is refused, and the cell keeps 25.0.
        Assert.Equal(25.0, uc.grdBD.Rows(1).Cells(3).Value)
        ' CancelEdit discards any edit still open before saving.
        uc.grdBD.CancelEdit()
        Using dialogs As New Dialogs()
            uc.tsSave.PerformClick()
            Assert.Equal({"Данные успешно сохранены!"}, dialogs.Texts)
        End Using
        Assert.Equal("Задвижка Ду50 изм.", Sql("SELECT fullName FROM elements WHERE id = 1"))
        Assert.Equal("Труба 150|12.5|100.0|Труба", Sql("SELECT fullName || '|' || massa || '|' || diam || '|' || smallName FROM elements WHERE id = 4"))
        Assert.Equal("Отвод 90|1.5|100.0|Отвод", Sql("SELECT fullName || '|' || massa || '|' || diam || '|' || smallName FROM elements WHERE id = 5"))
        Using New Dialogs()
            uc.tsSave.PerformClick()
        End Using
        ' A second save with nothing changed keeps five rows.
        Assert.Equal(5L, Sql("SELECT count(*) FROM elements"))
        uc.cmbDB.SelectedItem = "Труба"
        ' Choosing Труба filters on smallName, so only id 4, now "Труба 150", remains.
        Assert.Equal({"Труба 150"}, uc.grdBD.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(1).Value))
    End Sub

    <Fact>
    Public Sub CatalogueRows_AreDeletedOnlyWhenConfirmed_AndCellsCopiedAndPasted()
        uc.TabControl1.SelectedTab = uc.tabDB
        ' The answers match the three deletions in order. Only the two-row dialog mentions all
        ' selected rows. Only the second deletion, of ids 3 and 4, is confirmed, so ids 1 and 2
        ' remain.
        Using dialogs As New Dialogs("No", "Yes", "No")
            Delete(uc.grdBD, 3)
            Delete(uc.grdBD, 2, 3)
            Delete(uc.grdBD, 0)
            Assert.Equal({False, True, False}, dialogs.Texts.Select(Function(t) t.Contains("все выбранные строки")))
        End Using
        Assert.Equal("1,2", Sql("SELECT group_concat(id) FROM elements"))
        Assert.Equal({1L, 2L}, uc.grdBD.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value))
        uc.grdBD.CurrentCell = uc.grdBD.Rows(0).Cells(1)
        Key(uc.grdBD, Keys.Control Or Keys.C)
        Assert.Equal("Задвижка 30ч39р Ду50", Clipboard.GetText())
        uc.grdBD.CurrentCell = uc.grdBD.Rows(1).Cells(7)
        ' Copying the empty Примечание cell leaves the clipboard unchanged, so Ctrl+V pastes the
        ' earlier name.
        Key(uc.grdBD, Keys.Control Or Keys.C)
        Key(uc.grdBD, Keys.Control Or Keys.V)
        Assert.Equal("Задвижка 30ч39р Ду50", uc.grdBD.Rows(1).Cells(7).Value)
    End Sub

    <Fact>
    Public Sub Settings_AreSavedAndReadBack_AndHideTheirGroup()
        uc.TabControl1.SelectedTab = uc.tabSetting
        uc.grdSetting.Rows(1).Cells(2).Value = "3"
        uc.tsSave.PerformClick()
        ' Saving writes one CRLF-separated line per row. Труба gets an empty block name, layer and
        ' flag.
        Assert.Equal("Задвижка;Задвижка 30ч39р;2;Трубы;True" & vbCrLf & "Труба;;3;;", IO.File.ReadAllText(settings))
        uc.tsUpdate.PerformClick()
        ' The scale and flag cells are read back, and the empty flag becomes False.
        Assert.Equal({"3", "False"}, uc.grdSetting.Rows(1).Cells.Cast(Of DataGridViewCell)().Skip(2).Where(Function(c, i) i <> 1).Select(Function(c) CStr(c.Value)))
        Assert.Equal(True, uc.grdSetting.Rows(0).Cells(4).Value)
        uc.grdSetting.CurrentCell = uc.grdSetting.Rows(0).Cells(4)
        uc.grdSetting.CurrentCell.Value = False
        ' Setting Value does not raise CellEndEdit, so it is invoked directly. Unchecking the flag
        ' hides the second group, Задвижка.
        Cad.Raise(uc.grdSetting, "OnCellEndEdit", New DataGridViewCellEventArgs(4, 0))
        uc.TabControl1.SelectedTab = uc.tabElements
        Assert.Equal({True, False}, uc.pnlElements.Controls.Cast(Of Control)().Select(Function(c) c.Visible))
    End Sub

    <Fact>
    Public Sub ASelectedBlock_ShowsItsProperties_AndEnterWritesThemBack()
        ' The sample's block with handle 1280 holds the Ду100 element, id 2.
        Dim id = Cad.Item(Of BlockReference)(1280).ObjectId
        uc.SetSelectedObject(id)
        Assert.Equal({"Задвижка 30ч39р Ду100", "30ч39р", "шт", "25"}, {uc.lblID.Text, uc.txtSObozn.Text, uc.txtSEdin.Text, uc.txtSMassa.Text})
        Assert.Equal("Задвижка 30ч39р Ду100 ID: 2", uc.cmbSelect.SelectedItem)
        uc.txtSMassa.Text = "30"
        ' Enter writes the box's text into the block's Масса property.
        Key(uc.txtSMassa, Keys.Enter)
        Assert.Equal("30", Values(1280)("Масса"))
        uc.cmbSelect.SelectedIndex = 2
        ' Enter on cmbSelect rewrites every element property from the chosen row, id 3, and
        ' refreshes the boxes.
        Key(uc.cmbSelect, Keys.Enter)
        Assert.Equal({"Задвижка 30ч39р Ду200", "60", "200", "ГОСТ 1"}, {"Наименование", "Масса", "Диаметр", "Обозначение"}.Select(Function(n) Values(1280)(n)))
        Assert.Equal({"Задвижка 30ч39р Ду200", "60"}, {uc.txtSNaim.Text, uc.txtSMassa.Text})
    End Sub

    <Fact>
    Public Sub Nodes_AreReadSavedChosenEditedRenamedAndDeleted()
        uc.TabControl1.SelectedTab = uc.tabUzel
        ' On the nodes tab, read and write are enabled and paste is not.
        Assert.True(uc.tsRead.Enabled AndAlso uc.tsWrite.Enabled AndAlso Not uc.tsPaste.Enabled)
        ' The answers select blocks 1280 and 1281 and then give the point 900,0.
        Cad.Answer("1280 1281", "900,0")
        uc.tsRead.PerformClick()
        Using New Dialogs()
            uc.tsSave.PerformClick()
        End Using
        ' Both blocks are saved as rows of node 1.
        Assert.Equal(2L, Sql("SELECT count(*) FROM uzel WHERE ind = 1"))
        Assert.Equal("Задвижка 30ч39р|0.0|Трубы|Задвижка 30ч39р Ду100", Sql("SELECT group_concat(name || '|' || X || '|' || layer || '|' || naimen, ';') FROM uzel WHERE id = 1"))
        Using New Dialogs("Узел А")
            uc.tsSrename.PerformClick()
        End Using
        Assert.Equal("Узел А", Sql("SELECT name FROM uname WHERE id = 1"))
        Using connection As New SQLiteConnection($"Data Source={catalogue};Version=3;")
            connection.Open()
            Using command As New SQLiteCommand("UPDATE uname SET pic = @pic", connection)
                ' A 3 by 2 PNG is stored, so choosing the node has a picture to show.
                command.Parameters.AddWithValue("@pic", PngOf(New Bitmap(3, 2)))
                command.ExecuteNonQuery()
            End Using
        End Using
        uc.lstUzel.SelectedIndex = -1
        ' Going through −1 makes index 0 a change, so the node is reloaded.
        uc.lstUzel.SelectedIndex = 0
        Assert.Equal(2, uc.grdStable.Rows.Count - 1)
        Assert.Equal(New Size(3, 2), uc.picUzel.Image.Size)
        uc.grdStable.CurrentCell = uc.grdStable.Rows(0).Cells(1)
        uc.grdStable.CurrentCell.Value = "15"
        ' Editing column 1 writes the value straight to the database as 15.0.
        Cad.Raise(uc.grdStable, "OnCellEndEdit", New DataGridViewCellEventArgs(1, 0))
        Assert.Equal(15.0, Sql("SELECT X FROM uzel WHERE id = 1"))
        uc.grdStable.CurrentCell = uc.grdStable.Rows(uc.grdStable.NewRowIndex).Cells(0)
        uc.grdStable.BeginEdit(False)
        uc.grdStable.EditingControl.Text = "Гребёнка"
        ' Committing a name in the new row inserts id 3 into node 1 at once.
        uc.grdStable.EndEdit()
        Assert.Equal("Гребёнка", Sql("SELECT name FROM uzel WHERE id = 3 AND ind = 1"))
        ' The current cell leaves the new row before rows 0 and 2, ids 1 and 3, are deleted. No
        ' confirmation is asked here, and only id 2 remains.
        uc.grdStable.CurrentCell = uc.grdStable.Rows(1).Cells(0)
        Delete(uc.grdStable, 0, 2)
        Assert.Equal("2", Sql("SELECT group_concat(id) FROM uzel"))
        Assert.Equal(1, uc.grdStable.Rows.Count - 1)
        ' tsSdelete removes the node's name row and every one of its element rows.
        uc.tsSdelete.PerformClick()
        Assert.Equal({0L, 0L}, {Sql("SELECT count(*) FROM uname"), Sql("SELECT count(*) FROM uzel")})
    End Sub

    <Fact>
    Public Sub ANodesBlocksAreInserted_AndARowsElementIsReplaced()
        uc.TabControl1.SelectedTab = uc.tabUzel
        Cad.Answer("1280", "900,0")
        uc.tsRead.PerformClick()
        Using New Dialogs()
            uc.tsSave.PerformClick()
        End Using
        uc.lstUzel.SelectedIndex = 0
        ' Selecting column 2 fills cmbSelement with the catalogue rows of the row's type and
        ' selects its current id, 2.
        uc.grdStable.CurrentCell = uc.grdStable.Rows(0).Cells(2)
        Assert.Equal({"Задвижка 30ч39р Ду50", "Задвижка 30ч39р Ду100", "Задвижка 30ч39р Ду200"}, CType(uc.cmbSelement.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("fullName")))
        Assert.Equal(2L, uc.cmbSelement.SelectedValue)
        uc.cmbSelement.SelectedValue = 3L
        ' tsSedit replaces the row's element with id 3, including its name, mass and diameter.
        uc.tsSedit.PerformClick()
        Assert.Equal("Задвижка 30ч39р Ду200|60|200", Sql("SELECT naimen || '|' || mass || '|' || diam FROM uzel WHERE id = 1"))
        ' The answers are two points, and the first becomes the inserted block's position.
        Cad.Answer("100,100", "100,200")
        Using New Dialogs()
            uc.tsWrite.PerformClick()
        End Using
        Dim insert = Cad.ModelSpace(Of BlockReference)().Last()
        Assert.Equal(New Point3d(100, 100, 0), insert.Position)
        Assert.Equal("Задвижка 30ч39р Ду200", Values(insert.Handle)("Наименование"))
    End Sub

    Private Shared Function PngOf(image As Bitmap) As Byte()
        Using stream As New IO.MemoryStream()
            image.Save(stream, Imaging.ImageFormat.Png)
            ' The returned bytes are the PNG encoding, which is stored in uname.pic.
            Return stream.ToArray()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Cad.CloseWindows()
        ' Pools are cleared before deleting the catalogue so that no connection holds it.
        SQLiteConnection.ClearAllPools()
        IO.File.Delete(catalogue)
        IO.File.Delete(settings)
        ' Every document lock must be released by the time the windows close.
        Assert.Equal(0, Cad.Locks())
    End Sub
End Class
