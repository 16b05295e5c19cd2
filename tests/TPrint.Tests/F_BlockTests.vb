Imports AcadStandIn
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>F_Block is behind FBlock's year check, so the tests create it directly.</summary>
Public Class F_BlockTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a freshly opened drawing and a newly shown F_Block.
    ''' </summary>
    Private ReadOnly doc As Document = Cad.Open()
    Private ReadOnly form As F_Block = Cad.Shown(New F_Block())

    ''' <summary>
    ''' Sets the combo's index and its text before clicking Find, then returns each grid row as an
    ''' array of cell values.
    ''' </summary>
    Private Function Find(block As String) As List(Of Object())
        form.tsBlock.SelectedIndex = form.tsBlock.Items.IndexOf(block)
        form.tsBlock.Text = block
        form.tsFind.PerformClick()
        Return form.grdBlock.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value).ToArray()).ToList()
    End Function

    <Fact>
    Public Sub Load_ListsTheDynamicBlocks_AndRefreshFollowsTheDrawing()
        ' The combo lists the same names GetDynamicBlocks returns, sorted.
        Assert.Equal(CadModul.GetDynamicBlocks().OrderBy(Function(n) n), form.tsBlock.Items.Cast(Of String)().ToList())
        Assert.True({form.picGrib, form.picZadv, form.picPG, form.picRamka, form.picCapka}.All(Function(p) p.Enabled AndAlso p.BorderStyle = BorderStyle.Fixed3D))
        ' After definition 1146 (ПГ) is erased, Refresh removes the name from the list and
        ' disables its picture. The other pictures stay enabled.
        Cad.Item(Of BlockTableRecord)(1146).IsErased = True
        form.tsRefresh.PerformClick()
        Assert.False(form.picPG.Enabled)
        Assert.DoesNotContain("ПГ", form.tsBlock.Items.Cast(Of String)())
        Assert.True(form.picKrest.Enabled)
    End Sub

    <Fact>
    Public Sub Find_ListsExactlyTheReferencesOfTheBlock_WithTheirPropertiesInColumns()
        Dim rows = Find("Задвижка 30ч39р")
        ' Handles come back as Long values; the rows are exactly 1280 and 1281.
        Assert.Equal({CObj(1280L), 1281L}, rows.Select(Function(r) r(0)))
        ' Columns 2 to 8 of reference 1281 hold position 950,50,0, three scale factors of 2, and
        ' rotation 90.
        Assert.Equal({950.0, 50, 0, 2, 2, 2, 90}, rows(1).Skip(2).Take(7).Select(Function(v) CDbl(v)))
        Assert.Equal("Задвижка 30ч39р Ду100", rows(0)(9))
        Dim headers = form.grdBlock.Columns.Cast(Of DataGridViewColumn)().Skip(9).Select(Function(c) c.HeaderText).ToList()
        ' Dynamic property names become the headers from column 9 on. The last header is empty.
        Assert.Equal({"Наименование", "Обозначение", "Масса", "Единица_измерения", "Диаметр", "Тип", "Примечание", "Видимость", "Длина", "Зеркало", "Угол1", ""}, headers)
        Assert.Equal(30, CDbl(rows(1)(19)))
        Assert.False(form.grdBlock.Columns(20).Visible)
        Assert.True(form.grdBlock.Columns(19).Visible)
        ' Find queues a regeneration as its last command.
        Assert.Equal("РЕГЕН" & vbCr, CommandLine.Queued.Last())
        Assert.Single(Find("Гребёнка"))
        Assert.False(form.grdBlock.Columns(10).Visible)
        Using dialogs As New Dialogs()
            ' An empty block name only shows the dialog.
            Find("")
            Assert.Equal({"Блок не выбран, продолжеие не возможно"}, dialogs.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClick_ZoomsAroundTheReference_OnlyWhileModelIsActive()
        Find("Задвижка 30ч39р")
        ' Double-clicking row 1 (reference 1281 at 950,50) zooms to the window 920,20 to 980,80,
        ' which is 30 units either side.
        Cad.Raise(form.grdBlock, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 1))
        Assert.Equal({920.0, 20, 0, 980, 80, 0}, doc.Com.View.SelectMany(Function(p) CType(p, Double())))
        ' Once a paper layout is current, the same zoom fails and prints this message.
        doc.Database.CurrentLayout = "Лист1"
        Dim message = Cad.Output(Sub() Cad.Raise(form.grdBlock, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0)))
        Assert.Equal("Возможно координаты не число или Model не активна", message)
    End Sub

    <Fact>
    Public Sub PictureClick_InsertsItsBlockAtThePickedPoint_AtTheScaleGiven()
        ' The scale box filters its text: "2.5abc" keeps "2.5" and "abc" leaves "0". With the box
        ' at 0, Форматы goes in at scale 1.
        form.txtScale.Text = "2.5abc"
        Assert.Equal("2.5", form.txtScale.Text)
        Cad.Answer("5,6")
        Cad.Raise(form.picZadv, "OnClick", EventArgs.Empty)
        form.txtScale.Text = "abc"
        Assert.Equal("0", form.txtScale.Text)
        ' The empty first reply does not insert anything; the reference lands at the second reply,
        ' 7,8.
        Cad.Answer("", "7,8")
        Cad.Raise(form.picRamka, "OnClick", EventArgs.Empty)
        ' Cancelling the point prompt inserts nothing for Гребёнка, so only two new references
        ' exist.
        Cad.Answer("esc")
        Cad.Raise(form.picGrib, "OnClick", EventArgs.Empty)
        Dim inserts = Cad.ModelSpace(Of BlockReference)().Skip(5).ToList()
        Assert.Equal({"Задвижка 30ч39р", "Форматы"}, inserts.Select(Function(b) b.Definition.Name))
        Assert.Equal({New Point3d(5, 6, 0), New Point3d(7, 8, 0)}, inserts.Select(Function(b) b.Position))
        Assert.Equal({2.5, 1.0}, inserts.Select(Function(b) b.ScaleFactors.X))
        Assert.Equal(3, inserts(1).Attributes.Count)
    End Sub

    <Fact>
    Public Sub Closing_DeletesTheSelectionSet()
        ' The form creates this selection set when it loads and deletes it when it closes.
        Assert.True(doc.Com.Sets.Sets.ContainsKey("SpecBlockSelect1"))
        form.Close()
        Assert.False(doc.Com.Sets.Sets.ContainsKey("SpecBlockSelect1"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cad.CloseWindows()
    End Sub
End Class
