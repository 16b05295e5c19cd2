Imports System.Data.SQLite
Imports Autodesk.AutoCAD.ApplicationServices

Public Class UC_Montaj
    Inherits UserControl

    Private _objectId As Autodesk.AutoCAD.DatabaseServices.ObjectId
    ' Имя файла базы данных и его путь
    Private ReadOnly dbFileName As String = "TRex_bd.sqlite"
    Private ReadOnly dbPath As String = IO.Path.Combine(My.Application.Info.DirectoryPath, dbFileName)
    ' Массив GroupBox'ов панели элементов
    Private groupBoxes As GroupBox()
    ' Mono's WinForms raises some grid events otherwise than .NET; the handlers adapt only there
    Private Shared ReadOnly onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    ''' <summary>
    ''' _objectId is stored even when the block has no readable attributes. Later attribute edits
    ''' from this panel go to that object.
    ''' </summary>
    Public Sub SetSelectedObject(ByVal objId As Autodesk.AutoCAD.DatabaseServices.ObjectId)
        ' Устанавливаем глобальный ID
        _objectId = objId

        'Обновляем атрибуты
        Dim attr As String() = CadModul.BlockAtr(objId)
        ' Going by the code, attr holds 0 type, 1 name, 2 designation, 3 unit, 4 mass, 5 note.
        If attr IsNot Nothing Then
            ' Обновление интерфейса пользователя с найденным ID
            lblID.Text = attr(1)
            ' Обновление combobox
            cmbSelect.Items.Clear()
            ' The element type is quoted through SqlText before it goes into the filter text.
            Dim dbList = FormModul.GetDBList(dbPath, "fullName", $"smallName = '{SqlText(attr(0))}'", True)
            cmbSelect.Items.AddRange(dbList.ToArray())

            ' Обновляем свойство объекта
            txtSNaim.Text = attr(1)
            txtSObozn.Text = attr(2)
            txtSEdin.Text = attr(3)
            txtSMassa.Text = attr(4)
            txtSPrim.Text = attr(5)

            ' FindString matches the first item that starts with the name; the selection stays
            ' unchanged when nothing matches.
            Dim selectIndex = cmbSelect.FindString(attr(1))
            If selectIndex <> -1 Then
                cmbSelect.SelectedIndex = selectIndex
            End If
        Else
            ' Сообщение пользователю, если обозначение не определено
            lblID.Text = "Неизвестный объект"

        End If
    End Sub

    'Текстовое значение для строкового литерала SQLite (одинарные кавычки удваиваются)
    Private Shared Function SqlText(value As Object) As String
        ' Example: a'b becomes a''b, so the value cannot close the literal early.
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    Private Sub Refresh_data()
        Try

            'Обновление базы данных
            Using connection = New SQLiteConnection($"Data Source={dbPath};Version=3;")
                connection.Open()
                ' SELECT * feeds grdBD, and positions 0 to 7 are taken as id, fullName, gost,
                ' massa, edinica, diam, smallName, prim. The headers below and the save in
                ' tsSave_Click rely on that order.
                Dim query As String = "SELECT * FROM elements"
                Dim adapter As New SQLiteDataAdapter(query, connection)
                Dim elementsTable As New DataTable()
                adapter.Fill(elementsTable)
                grdBD.DataSource = elementsTable

                'Первая колонка скрыта
                grdBD.Columns(0).Visible = False
                'Настраиваем читаемые заголовки
                grdBD.Columns(1).HeaderText = "Наименование"
                grdBD.Columns(2).HeaderText = "Обозначение"
                grdBD.Columns(3).HeaderText = "Масса"
                grdBD.Columns(4).HeaderText = "Ед. изм."
                grdBD.Columns(5).HeaderText = "Диаметр"
                grdBD.Columns(6).HeaderText = "Тип"
                grdBD.Columns(7).HeaderText = "Примечание"

                'Таблица для работы с узлами
                Dim queryUzel As String = "SELECT id, name FROM uname"
                Dim adapterUzel As New SQLiteDataAdapter(queryUzel, connection)
                Dim dataTableUzel As New DataTable()
                adapterUzel.Fill(dataTableUzel)
                lstUzel.DataSource = dataTableUzel
                lstUzel.DisplayMember = "name"
                lstUzel.ValueMember = "id"

                'Получаем сохранённые настройки элементов
                Dim loadedList As New List(Of String)
                'Загружаем из текстового файла в папке
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\Trex_setting") Then
                    Using sr As New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\Trex_setting")
                        Do While Not sr.EndOfStream
                            loadedList.Add(sr.ReadLine())
                        Loop
                    End Using
                End If

                'Что бы заполнить список типов блоков, заполняем его из базы SQLite
                Dim queryTypes As String = "SELECT DISTINCT smallName FROM elements WHERE smallName IS NOT NULL ORDER BY smallName"
                Dim commandTypes As New SQLiteCommand(queryTypes, connection)
                Dim readerTypes As SQLiteDataReader = commandTypes.ExecuteReader()

                cmbDB.Items.Clear()
                grdSetting.Rows.Clear()
                While readerTypes.Read()
                    cmbDB.Items.Add(readerTypes("smallName").ToString())
                    'Добавляем в грид настроек строку для каждого уникального типа элементов
                    grdSetting.Rows.Add(readerTypes("smallName").ToString(), "", 1, "")
                    'Проверка загрузки и запись переменных по элементам
                    For Each item As String In loadedList
                        Dim parts As String() = item.Split(";"c)
                        ' Each line of Trex_setting reads element;block;scale;layer;visible. A
                        ' line with fewer than four fields throws here, and the outer Catch stops
                        ' the rest of the refresh.
                        If grdSetting.Rows(grdSetting.Rows.Count - 1).Cells(0).Value = parts(0) Then
                            grdSetting.Rows(grdSetting.Rows.Count - 1).Cells(1).Value = parts(1)
                            grdSetting.Rows(grdSetting.Rows.Count - 1).Cells(2).Value = parts(2)
                            grdSetting.Rows(grdSetting.Rows.Count - 1).Cells(3).Value = parts(3)
                            ' The fifth field holds the visibility as saved: "True", or "False" or
                            ' empty for an element not marked visible.
                            grdSetting.Rows(grdSetting.Rows.Count - 1).Cells(4).Value = (parts(4) = "True")
                        End If
                    Next
                End While
                readerTypes.Close()

            End Using

            ' Layer and block lists come from the active drawing, so they reflect whichever
            ' document was current at refresh time.
            Dim layerList As List(Of String) = CadModul.GetLayerList()

            'Проверка правильности столбца
            Dim layerColumn As DataGridViewComboBoxColumn = TryCast(grdSetting.Columns(colLayer.Index), DataGridViewComboBoxColumn)
            'Проверяем, что столбец является DataGridViewComboBoxColumn
            If layerColumn IsNot Nothing Then
                'Очищаем существующие элементы
                layerColumn.Items.Clear()
                'Заполняем DataGridViewComboBoxColumn элементами из списка
                layerColumn.Items.AddRange(layerList.ToArray())
                'Устанавливаем сортировку
                layerColumn.Sorted = True
            Else
                MessageBox.Show("Столбец LayerColumn не найден!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If


            Dim blockList As List(Of String) = CadModul.GetDynamicBlocks()

            'Проверка правильности столбца
            Dim blockColumn As DataGridViewComboBoxColumn = TryCast(grdSetting.Columns(colBlock.Index), DataGridViewComboBoxColumn)

            'Проверяем, что столбец является DataGridViewComboBoxColumn
            If blockColumn IsNot Nothing Then
                'Очищаем существующие элементы
                blockColumn.Items.Clear()
                'Заполняем DataGridViewComboBoxColumn элементами из списка
                blockColumn.Items.AddRange(blockList.ToArray())

                'Устанавливаем сортировку
                blockColumn.Sorted = True
            Else
                MessageBox.Show("Столбец LayerColumn не найден!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ' Any failure above stops the remaining steps, so the layer and block lists may be
            ' left unfilled.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' DoubleBuffered is protected on Control, so it can only be set through reflection.
    ''' </summary>
    Public Shared Sub SetDoubleBuffered(control As Control)
        'Если DataGridView не DoubleBuffered, Windows Forms перерисовывает каждую ячейку, которая становится видимой в тот момент, 
        'когда она становится видимой.
        GetType(Control).InvokeMember("DoubleBuffered",
                                      Reflection.BindingFlags.SetProperty Or
                                      Reflection.BindingFlags.Instance Or
                                      Reflection.BindingFlags.NonPublic,
                                      Nothing, control, New Object() {True})
    End Sub

    Private Sub UC_Montaj_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Проверяем наличие файла и если его нет — увы. не обессудьте, сами создадим
        If Not IO.File.Exists(dbPath) Then
            ' The database is copied from the embedded resource only when the file is missing; an
            ' existing file is never overwritten.
            My.Computer.FileSystem.WriteAllBytes(dbPath, My.Resources.TRex_bd, False)
        End If

        'Перерисовка 
        SetDoubleBuffered(grdBD)
        ' Mono: AllCells sizing throws while binding, and a handle first made on show rebinds and drops the headers set below, so make it now
        If onMono Then grdBD.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None : grdBD.Handle.ToString()

        'Наполнение таблиц
        Refresh_data()

        ' Инициализация массива GroupBox'ов
        groupBoxes = New GroupBox(grdSetting.Rows.Count - 1) {}

        ' The loop runs from the last setting row down to the first, so Controls(0) of pnlElements
        ' holds the box of the last row. grdSetting_CellEndEdit depends on that reversed index.
        For i As Integer = groupBoxes.Length - 1 To 0 Step -1
            ' Создаем новый GroupBox
            groupBoxes(i) = New GroupBox()

            ' Устанавливаем некоторые свойства для GroupBox
            groupBoxes(i).Text = CStr(grdSetting(colElement.Index, i).Value)
            groupBoxes(i).ForeColor = Color.Yellow
            groupBoxes(i).Dock = DockStyle.Top
            groupBoxes(i).Height = 65

            ' Создаем новый combobox
            Dim cmb As New ComboBox()
            cmb.Name = "cmbGroup" + i.ToString()

            Dim dbList = FormModul.GetDBList(dbPath, "fullName", $"smallName = '{SqlText(grdSetting(colElement.Index, i).Value)}'", True)
            cmb.Items.AddRange(dbList.ToArray())
            cmb.Dock = DockStyle.Top
            cmb.DropDownStyle = ComboBoxStyle.DropDownList
            AddHandler cmb.SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged

            ' Добавляем combobox в GroupBox
            groupBoxes(i).Controls.Add(cmb)

            ' Создаем lable 
            Dim lbl As New Label()
            lbl.Name = "lblGroup" + i.ToString()
            lbl.Text = "Диаметр"
            lbl.ForeColor = Color.White
            lbl.Location = New Point(6, 40)
            lbl.AutoSize = True

            ' Добавляем Label внутрь GroupBox
            groupBoxes(i).Controls.Add(lbl)

            ' Создаем новую кнопку
            Dim btn As New Button()
            btn.Name = "btnGroup" + i.ToString()
            'присваиваем тег наименование блока 
            btn.Tag = grdSetting(colElement.Index, i).Value
            btn.Text = "Добавить на чертёж"
            btn.Width = 125
            btn.Location = New Point(73, 38)
            btn.BackColor = Color.DimGray
            btn.ForeColor = Color.White
            AddHandler btn.Click, AddressOf Button_Click

            ' Добавляем Button внутрь GroupBox
            groupBoxes(i).Controls.Add(btn)

            btn.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

            ' Создаем новый CheckBox фильтра
            Dim Filtr As New System.Windows.Forms.CheckBox()
            Filtr.Name = "lblFiltr" + i.ToString()
            Filtr.Text = "Фильтр"
            Filtr.ForeColor = Color.White
            Filtr.Location = New Point(0, 38)
            AddHandler Filtr.CheckedChanged, AddressOf Filtr_CheckedChanged

            ' Добавляем Filtr внутрь GroupBox
            groupBoxes(i).Controls.Add(Filtr)

            Filtr.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

            ' Добавляем GroupBox в форму
            pnlElements.Controls.Add(groupBoxes(i))
        Next
        'Включаем команду SubSelectEvents чтобы работал ивент Undo
        Dim iDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        ' The trailing CR submits the command line. SendStringToExecute queues it, so it runs
        ' after this handler returns.
        iDoc.SendStringToExecute("SubSelectEvents " & vbCr, True, False, False)
    End Sub


    Private Sub comboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Получаем ссылку на комбо бокс и изменяем текст соответствующего лабела
        Dim senderCombo As ComboBox = CType(sender, ComboBox)
        ' The box index is read back from the control name, so the "cmbGroup" prefix here must
        ' equal the one used in UC_Montaj_Load. For "cmbGroup3" the index is 3, and a renamed
        ' control makes Integer.Parse throw.
        Dim groupBoxNumber = Integer.Parse(senderCombo.Name.Substring("cmbGroup".Length))
        'Получаем ссылку на лейбл и меняем текст
        Dim lbl As Label = CType(groupBoxes(groupBoxNumber).Controls("lblGroup" + groupBoxNumber.ToString()), Label)

        'Получаем id блока в базе данных и из базы получаем диаметр
        If senderCombo.SelectedItem IsNot Nothing Then
            Try
                ' Items are expected to read "<text> ID: <id>". For "... ID: 12", strArr(1) is
                ' "12". An item without that separator makes strArr(1) throw, and the label then
                ' shows the error text.
                Dim strArr As String() = senderCombo.SelectedItem.ToString().Split(New [String]() {" ID: "}, StringSplitOptions.None)
                Dim d = FormModul.GetDBList(dbPath, "diam", $"id = {strArr(1)}", False)
                lbl.Text = "Размер элемента: " + d.Item(0).ToString()
                ' The id kept in the label Tag is what Button_Click inserts. Only a selection that
                ' reads its diameter without error changes the element that will be placed.
                lbl.Tag = strArr(1)
            Catch ex As Exception
                lbl.Text = "Ошибка"
            End Try
        Else
            lbl.Text = "Выберите элемент"
        End If
    End Sub

    'Фильтрация компоновки с указанием минимального и максимального диаметра
    Private Sub Filtr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Filter As CheckBox = CType(sender, CheckBox)
        ' The check box is named with the "lblFiltr" prefix, and this parse works only while both
        ' places use that same text.
        Dim groupBoxNumber = Integer.Parse(Filter.Name.Substring("lblFiltr".Length))

        'Получаем ссылку на комбо бокс и очищаем его
        Dim cmb As ComboBox = CType(groupBoxes(groupBoxNumber).Controls("cmbGroup" + groupBoxNumber.ToString()), ComboBox)
        ' Clearing the items also clears the selection, so Button_Click shows the prompt until a
        ' new item is chosen.
        cmb.Items.Clear()
        Dim sql As String
        ' BETWEEN is inclusive: min 50 and max 200 keep both 50 and 200. The limits apply only
        ' when the box is toggled; changing them later has no effect until the next toggle.
        If Filter.Checked Then
            'Условие фильтрации
            sql = $"smallName = '{SqlText(grdSetting(colElement.Index, groupBoxNumber).Value)}' AND diam BETWEEN {numMinD.Value} AND {numMaxD.Value}"
        Else
            sql = $"smallName = '{SqlText(grdSetting(colElement.Index, groupBoxNumber).Value)}'"
        End If

        Dim dbList = FormModul.GetDBList(dbPath, "fullName", sql, True)
        cmb.Items.AddRange(dbList.ToArray())
    End Sub

    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Получаем ссылку на кнопку
        Dim senderButton As Button = CType(sender, Button)
        ' The index comes from the "btnGroup" name prefix, as in the other dynamic handlers.
        Dim groupBoxNumber = Integer.Parse(senderButton.Name.Substring("btnGroup".Length))

        'Получаем ссылку на комбо бокс и изменяем текст соответствующего лабела
        Dim cmb As ComboBox = CType(groupBoxes(groupBoxNumber).Controls("cmbGroup" + groupBoxNumber.ToString()), ComboBox)
        Dim lbl As Label = CType(groupBoxes(groupBoxNumber).Controls("lblGroup" + groupBoxNumber.ToString()), Label)
        'Проверяем что бы имелся выбранный элемент, по нажатию кнопки выполняется вставка блока
        If cmb.SelectedItem IsNot Nothing Then
            'получаем настройки вставки блоков для данной группы
            For i As Integer = 0 To grdSetting.Rows.Count - 1
                ' The button Tag holds the element type, and only the first setting row with that
                ' type is used.
                If senderButton.Tag = grdSetting(colElement.Index, i).Value Then
                    Dim xBlockName As String = grdSetting(colBlock.Index, i).Value
                    Dim xScale As Double
                    ' A non-numeric or empty scale falls back to 1.
                    If IsNumeric(grdSetting(colScale.Index, i).Value) Then
                        xScale = CDbl(grdSetting(colScale.Index, i).Value)
                    Else
                        xScale = 1
                    End If
                    Dim xLayer As String
                    ' An empty or unset layer cell falls back to layer "0".
                    If grdSetting(colLayer.Index, i).Value <> "" Then
                        xLayer = grdSetting(colLayer.Index, i).Value
                    Else
                        xLayer = "0"
                    End If
                    ' lbl.Tag holds the element id stored by the last successful combo selection
                    ' in this box, not a value read from the combo now.
                    Dim dbList = FormModul.GetDBTableToList(dbPath, lbl.Tag)

                    Try
                        CadModul.InsertAndRotateBlock(xBlockName, xScale, xLayer, dbList)

                    Catch ex As System.Exception
                        MsgBox(ex.Message, , "Ошибка при вставке блока")
                    End Try
                    Exit For
                End If
            Next
        Else
            lbl.Text = "Выберите элемент"
        End If
    End Sub

    Private Sub PasteFromClipboard()
        Try
            Dim clipboardText = Clipboard.GetText()
            If String.IsNullOrWhiteSpace(clipboardText) Then Exit Sub
            ' Blank lines are dropped, so an empty line in the middle of the clipboard does not
            ' produce an empty row.
            Dim lines = clipboardText.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim table As DataTable = TryCast(grdBD.DataSource, DataTable)
            If table Is Nothing Then Exit Sub
            ' Если строка, в которой находится курсор пуста или курсор находится в последней строке, добавляем новую строку в таблицу и используем ее в качестве стартовой строки вставки
            Dim startRowIndex As Integer
            ' With no current cell, or with the cursor on the new-row line, pasting starts after
            ' the last table row.
            If grdBD.CurrentCell Is Nothing OrElse grdBD.CurrentCell.RowIndex >= grdBD.NewRowIndex Then
                ' Здесь не нужно использовать .Add(), так как мы используем индекс строки напрямую для вставки данных
                startRowIndex = table.Rows.Count
            Else
                startRowIndex = grdBD.CurrentCell.RowIndex
            End If

            ' Проверяем, чтобы CurrentCell был не Nothing
            Dim startColIndex As Integer = If(grdBD.CurrentCell IsNot Nothing, grdBD.CurrentCell.ColumnIndex, 0)

            For lineIndex = 0 To lines.Length - 1
                Dim fields = lines(lineIndex).Split(New Char() {vbTab})
                ' Убедимся, что в DataTable достаточно строк
                If startRowIndex + lineIndex >= table.Rows.Count Then
                    ' The grid row for a newly added table row is found at the same index, which
                    ' holds while grdBD shows the DataTable rows in table order.
                    table.Rows.Add() ' Добавляем новую строку, если нужно
                End If
                For fieldIndex = 0 To fields.Length - 1
                    ' Fields that run past the last grid column are discarded.
                    If (startColIndex + fieldIndex) < grdBD.Columns.Count Then
                        Dim targetCell = grdBD.Rows(startRowIndex + lineIndex).Cells(startColIndex + fieldIndex)
                        ' Определяем тип колонки, чтобы правильно обработать формат ввода
                        Dim columnType = grdBD.Columns(startColIndex + fieldIndex).ValueType
                        Dim cellValue As String = fields(fieldIndex).Trim()

                        ' Обрабатываем числовые типы
                        If columnType Is GetType(Double) OrElse columnType Is GetType(Decimal) Then
                            ' Заменяем запятые на точки, если текущая локаль использует запятые как разделитель десятичных дробей
                            cellValue = cellValue.Replace(",", ".")
                            Dim num As Double
                            If Double.TryParse(cellValue, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, num) Then
                                targetCell.Value = num
                            Else
                                ' Если значение не является числом, присваиваем пустое значение
                                targetCell.Value = DBNull.Value
                            End If
                        Else
                            ' Для других типов данных просто присваиваем строковое значение
                            targetCell.Value = cellValue
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            MessageBox.Show("Ошибка вставки данных: " & ex.Message)
        End Try
    End Sub

    Private Sub tsPaste_Click(sender As Object, e As EventArgs) Handles tsPaste.Click
        PasteFromClipboard()
    End Sub

    Private Sub tsUpdate_Click(sender As Object, e As EventArgs) Handles tsUpdate.Click
        Refresh_data()
    End Sub

    Private Sub tsSave_Click(sender As Object, e As EventArgs) Handles tsSave.Click
        Dim xTab = TabControl1.SelectedTab.Name
        If xTab = tabDB.Name Then
            Dim connectionString As String = $"Data Source={dbPath};Version=3;"

            'Заменяем SQL запросы на использование параметров
            Dim insertQuery As String = "INSERT INTO elements (fullName, gost, massa, edinica, diam, smallName, prim) 
                               VALUES (@fullName, @gost, @massa, @edinica, @diam, @smallName, @prim);"

            Dim updateQuery As String = "UPDATE elements SET fullName = @fullName, gost = @gost, massa = @massa, 
                               edinica = @edinica, diam = @diam, smallName = @smallName, prim = @prim WHERE id = @id;"

            Using connection As New SQLiteConnection(connectionString)
                connection.Open()
                Using insertCommand As New SQLiteCommand(insertQuery, connection),
                  updateCommand As New SQLiteCommand(updateQuery, connection)
                    ' Добавление параметров в команду INSERT
                    insertCommand.Parameters.Add(New SQLiteParameter("@fullName", DbType.String))
                    insertCommand.Parameters.Add(New SQLiteParameter("@gost", DbType.String))
                    insertCommand.Parameters.Add(New SQLiteParameter("@massa", DbType.Decimal))
                    insertCommand.Parameters.Add(New SQLiteParameter("@edinica", DbType.String))
                    insertCommand.Parameters.Add(New SQLiteParameter("@diam", DbType.Decimal))
                    insertCommand.Parameters.Add(New SQLiteParameter("@smallName", DbType.String))
                    insertCommand.Parameters.Add(New SQLiteParameter("@prim", DbType.String))

                    ' Добавление параметров в команду UPDATE
                    updateCommand.Parameters.Add(New SQLiteParameter("@id", DbType.Int32))
                    updateCommand.Parameters.Add(New SQLiteParameter("@fullName", DbType.String))
                    updateCommand.Parameters.Add(New SQLiteParameter("@gost", DbType.String))
                    updateCommand.Parameters.Add(New SQLiteParameter("@massa", DbType.Decimal))
                    updateCommand.Parameters.Add(New SQLiteParameter("@edinica", DbType.String))
                    updateCommand.Parameters.Add(New SQLiteParameter("@diam", DbType.Decimal))
                    updateCommand.Parameters.Add(New SQLiteParameter("@smallName", DbType.String))
                    updateCommand.Parameters.Add(New SQLiteParameter("@prim", DbType.String))

                    For Each row As DataGridViewRow In grdBD.Rows
                        If row.IsNewRow Then Continue For ' Не обрабатываем новые строки

                        'Значения из DataGridView 
                        Dim idValue As Object = row.Cells(0).Value
                        ' Presence is checked by column position but the value is read by column
                        ' name. Both must refer to the same column.
                        Dim fullNameValue As Object = If(row.Cells(1).Value IsNot Nothing, row.Cells("fullName").Value, DBNull.Value)
                        Dim gostValue As Object = If(row.Cells(2).Value IsNot Nothing, row.Cells("gost").Value, DBNull.Value)
                        ' A non-numeric mass is stored as NULL; a numeric one is converted to
                        ' Double.
                        Dim massaValue As Object = If(IsNumeric(row.Cells("massa").Value), Convert.ToDouble(row.Cells("massa").Value), DBNull.Value)
                        Dim edinicaValue As Object = If(row.Cells(4).Value IsNot Nothing, row.Cells("edinica").Value, DBNull.Value)
                        Dim diamValue As Object = If(row.Cells(5).Value IsNot Nothing, row.Cells("diam").Value, DBNull.Value)
                        Dim smallNameValue As Object = If(row.Cells(6).Value IsNot Nothing, row.Cells("smallName").Value, DBNull.Value)
                        Dim primValue As Object = If(row.Cells(7).Value IsNot Nothing, row.Cells("prim").Value, DBNull.Value)

                        'Проверка, пустая ли ячейка id
                        If idValue IsNot Nothing AndAlso Not IsDBNull(idValue) Then
                            ' Every row with an id is updated, changed or not. No transaction is
                            ' opened, so each statement commits on its own, and an error part way
                            ' leaves the earlier rows written and leaves this handler uncaught.
                            updateCommand.Parameters("@id").Value = idValue
                            updateCommand.Parameters("@fullName").Value = fullNameValue
                            updateCommand.Parameters("@gost").Value = gostValue
                            updateCommand.Parameters("@massa").Value = massaValue
                            updateCommand.Parameters("@edinica").Value = edinicaValue
                            updateCommand.Parameters("@diam").Value = diamValue
                            updateCommand.Parameters("@smallName").Value = smallNameValue
                            updateCommand.Parameters("@prim").Value = primValue

                            updateCommand.ExecuteNonQuery() ' Выполняем запрос UPDATE

                        Else
                            insertCommand.Parameters("@fullName").Value = fullNameValue
                            insertCommand.Parameters("@gost").Value = gostValue
                            insertCommand.Parameters("@massa").Value = massaValue
                            insertCommand.Parameters("@edinica").Value = edinicaValue
                            insertCommand.Parameters("@diam").Value = diamValue
                            insertCommand.Parameters("@smallName").Value = smallNameValue
                            insertCommand.Parameters("@prim").Value = primValue

                            insertCommand.ExecuteNonQuery() ' Выполняем запрос INSERT
                            ' The row now has its record, so the next save updates it.
                            row.Cells(0).Value = connection.LastInsertRowId

                        End If
                    Next
                End Using
            End Using
            MessageBox.Show("Данные успешно сохранены!", "Успех", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf xTab = tabUzel.Name Then

            'Подключение к базе данных
            Dim connection = New SQLiteConnection($"Data Source={dbPath};Version=3;")
            connection.Open()

            ' The transaction covers the uname insert too, so a rollback of the uzel inserts
            ' leaves no empty node behind.
            Dim transaction As SQLiteTransaction = connection.BeginTransaction()
            ' Вставляем новую запись в uname и получаем ind
            Dim insertUnameCommand As New SQLiteCommand("INSERT INTO uname DEFAULT VALUES; SELECT last_insert_rowid();", connection)
            Dim insertInd As Long = CLng(insertUnameCommand.ExecuteScalar())

            ' Готовимся к транзакции для вставки данных в uzel
            Dim commandUzel As New SQLiteCommand()
            commandUzel.Connection = connection

            Try
                ' Подготавливаем и выполняем запросы INSERT для uzel
                For Each row As DataGridViewRow In grdStable.Rows
                    If row.IsNewRow Then Continue For

                    'Записываем новый ind
                    row.Cells(colSind.Index).Value = insertInd

                    Dim valueParameters As New List(Of String)
                    commandUzel.Parameters.Clear()

                    For i As Integer = 0 To grdStable.ColumnCount - 1

                        Dim paramName As String = "@p" & i
                        valueParameters.Add(paramName) ' Здесь предполагается, что grid содержит данные, которые соответствуют колонкам БД
                        commandUzel.Parameters.AddWithValue(paramName, If(row.Cells(i).Value, DBNull.Value))
                    Next

                    ' Строим SQL запросы динамически
                    Dim valuesString As String = String.Join(",", valueParameters)
                    ' SQL column names are the grid column names with "colS" removed, e.g. colSA1
                    ' becomes A1 and colSind becomes ind. Every grdStable column, colSid included,
                    ' needs a uzel column of that name.
                    Dim columnsString As String = String.Join(",", grdStable.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name.Replace("colS", "")))


                    commandUzel.CommandText = $"INSERT INTO uzel ({columnsString}) VALUES ({valuesString})"
                    commandUzel.ExecuteNonQuery()
                Next
                transaction.Commit() ' Коммитим транзакцию если все прошло успешно

                ' Перезагружаем список и настраиваем заново таблицу
                Dim queryUzel As String = "SELECT id, name FROM uname"
                Dim adapterUzel As New SQLiteDataAdapter(queryUzel, connection)
                Dim dataTableUzel As New DataTable()
                adapterUzel.Fill(dataTableUzel)
                lstUzel.DataSource = dataTableUzel
                lstUzel.DisplayMember = "name"
                lstUzel.ValueMember = "id"

                'Разрешаем редактировать таблицу
                grdStable.Enabled = True
                ' Сообщаем об успешном сохранении
                MessageBox.Show("Успешно сохранено.")

            Catch ex As Exception
                transaction.Rollback() ' Откатываем транзакцию в случае ошибки
                MessageBox.Show("Ошибка: " & ex.Message)
            End Try
            ' Не забываем закрыть соединение
            connection.Close()
        ElseIf xTab = tabSetting.Name Then
            Dim xStr As String = ""

            'Записываем в список
            For Each row As DataGridViewRow In grdSetting.Rows
                If xStr = "" Then
                    ' Lines are written in the same element;block;scale;layer;visible form that
                    ' Refresh_data reads back.
                    xStr = row.Cells(0).Value & ";" & row.Cells(1).Value & ";" & row.Cells(2).Value & ";" & row.Cells(3).Value & ";" & row.Cells(4).Value
                Else
                    xStr = xStr & vbCrLf & row.Cells(0).Value & ";" & row.Cells(1).Value & ";" & row.Cells(2).Value & ";" & row.Cells(3).Value & ";" & row.Cells(4).Value
                End If
            Next row

            'Сохраняем
            If xStr <> "" Then
                ' With no setting rows nothing is written, so the previous file is kept.
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\Trex_setting", xStr, False)
            End If
        End If
    End Sub

    Private Sub cmbDB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDB.SelectedIndexChanged
        Try
            Using connection = New SQLiteConnection($"Data Source={dbPath};Version=3;")
                connection.Open()
                Dim query As String = "SELECT * FROM elements WHERE smallName = @smallName"
                Dim adapter As New SQLiteDataAdapter(query, connection)
                adapter.SelectCommand.Parameters.AddWithValue("@smallName", cmbDB.Text)
                Dim table As New DataTable()
                adapter.Fill(table)
                grdBD.DataSource = table
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub grdBD_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdBD.DataError
        'Выполняется попытка решения проблемы ввода значения в числовое поле в таблице редактора БД
        grdBD.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Val(grdBD.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        e.Cancel = True
    End Sub

    'Флаг подтверждения удаления нескольких строк
    Private bulkDeleteConfirmed As Boolean = False

    ''' <summary>
    ''' The record is deleted from the database at once, before the grid removes the row and
    ''' independent of tsSave. A refused question or a failed DELETE cancels the grid removal.
    ''' </summary>
    Private Sub grdBD_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles grdBD.UserDeletingRow
        Dim idToDelete As Integer
        If e.Row.Cells(0).Value IsNot Nothing Then
            ' Попытка конвертировать в число, обрабатываем потенциальные исключения
            Try
                idToDelete = Convert.ToInt32(e.Row.Cells("id").Value)
            Catch ex As Exception

                Return
            End Try
        Else
            MessageBox.Show("Ошибка: id строки не найдено.")
            e.Cancel = True
            Return
        End If

        ' Получение ссылки на DataGridView
        Dim grid As DataGridView = CType(sender, DataGridView)

        ' Обрабатываем сценарий с множественным выбором
        ' Once confirmed, the selection's last row, alone by then, is not asked about again.
        If grid.SelectedRows.Count > 1 OrElse bulkDeleteConfirmed Then
            ' Если флаг ещё не установлен, спросим пользователя, не против ли он удаления всего выделения
            If Not bulkDeleteConfirmed Then
                ' After Yes, later rows skip this question while bulkDeleteConfirmed stays True.
                ' grdBD_RowsRemoved sets the flag back to False once no selected row is left.
                Dim bulkResult = MessageBox.Show("Вы уверены, что хотите удалить все выбранные строки? Они будут также удалены из базы данных.",
                                             "Подтверждение удаления", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If bulkResult = DialogResult.Yes Then
                    ' Пользователь согласился, устанавливаем флаг
                    bulkDeleteConfirmed = True
                Else
                    ' Отменяем удаление всех выделенных строк
                    e.Cancel = True
                    Return
                End If
            End If
        Else
            ' Для одинарного удаления спрашиваем подтверждение
            Dim result = MessageBox.Show("Вы уверены, что хотите удалить эту строку? Она будет также удалена из базы данных.",
                                     "Подтверждение удаления", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result <> DialogResult.Yes Then
                e.Cancel = True
                Return
            End If
        End If

        'Удаляем из Базы Данных 

        ' Строка подключения к базе данных
        Dim connectionString As String = $"Data Source={dbPath};Version=3;"

        ' SQL код для удаления строки выбранного id
        Dim sqlQuery = "DELETE FROM elements WHERE id = @id"

        Try
            Using connection As New SQLiteConnection(connectionString)

                connection.Open()

                Using command As New SQLiteCommand(sqlQuery, connection)
                    ' Настраиваем параметры команды
                    ' Вставка id
                    command.Parameters.AddWithValue("@id", idToDelete)

                    ' Исполняем SQL запрос DELETE
                    command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show("Ошибка при удалении записи из базы данных: " & ex.Message)

            'Отмена удаления
            e.Cancel = True
        End Try
    End Sub

    Private Sub grdBD_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles grdBD.RowsRemoved
        ' Сбросим флаг после удаления всех строк
        If grdBD.SelectedRows.Count = 0 Then bulkDeleteConfirmed = False
    End Sub

    ' Mono removes the selected rows on Delete without raising UserDeletingRow: it is raised here
    ' first, as .NET does, and a refused row leaves the selection that Mono then removes.
    Private Sub grd_DeleteKey(sender As Object, e As KeyEventArgs) Handles grdBD.KeyDown, grdStable.KeyDown
        If Not onMono OrElse e.KeyCode <> Keys.Delete Then Exit Sub
        Dim grid As DataGridView = CType(sender, DataGridView)
        Dim refused As New List(Of DataGridViewRow)
        For Each row As DataGridViewRow In grid.SelectedRows
            If row.IsNewRow Then Continue For
            Dim args As New DataGridViewRowCancelEventArgs(row)
            GetType(DataGridView).InvokeMember("OnUserDeletingRow",
                                               Reflection.BindingFlags.InvokeMethod Or
                                               Reflection.BindingFlags.Instance Or
                                               Reflection.BindingFlags.NonPublic,
                                               Nothing, grid, New Object() {args})
            If args.Cancel Then refused.Add(row)
        Next
        refused.ForEach(Sub(row) row.Selected = False)
    End Sub

    Private Sub grdSetting_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdSetting.DataError
        ' This swallows cell errors, such as a saved layer or block name missing from the combo
        ' list of the current drawing, instead of letting the grid show its error dialog.
        e.Cancel = True
    End Sub

    Private Sub grdBD_KeyDown(sender As Object, e As KeyEventArgs) Handles grdBD.KeyDown
        ' Ctrl+C copies only the current cell; an empty cell copies nothing.
        If e.Control AndAlso e.KeyCode = Keys.C Then
            If Convert.ToString(grdBD.CurrentCell.Value) <> "" Then Clipboard.SetText(grdBD.CurrentCell.Value.ToString())
            e.Handled = True
        End If

        If e.Control AndAlso e.KeyCode = Keys.V Then
            Try
                For Each selectedCell As DataGridViewCell In grdBD.SelectedCells()
                    ' Ctrl+V puts the whole clipboard text into every selected cell without
                    ' splitting it, unlike tsPaste, which spreads tab- and line-separated text
                    ' over the cells.
                    selectedCell.Value = Clipboard.GetText()
                Next
                e.Handled = True
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub grdSetting_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdSetting.CellEndEdit
        If grdSetting.CurrentCell.ColumnIndex = colVisible.Index Then
            Try
                ' Grid row r maps to pnlElements.Controls(row count - r - 1) because the group
                ' boxes were added from the last row to the first. With 5 rows, row 1 toggles
                ' Controls(3). Changing the add order in UC_Montaj_Load breaks this mapping.
                pnlElements.Controls(grdSetting.Rows.Count - grdSetting.CurrentCell.RowIndex - 1).Visible = CBool(grdSetting.CurrentCell.Value)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub tsRead_Click(sender As Object, e As EventArgs) Handles tsRead.Click
        CadModul.ListSelectedBlockNames(grdStable)
    End Sub

    Private Sub tsWrite_Click(sender As Object, e As EventArgs) Handles tsWrite.Click
        CadModul.InsertBlocksFromGrid(grdStable)
    End Sub

    Private Sub cmbSelect_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbSelect.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Заполняем из cmbSelect
            Try

                Dim strArr As String() = cmbSelect.SelectedItem.ToString().Split(New [String]() {" ID: "}, StringSplitOptions.None)
                Dim dbList = FormModul.GetDBTableToList(dbPath, strArr(1))

                txtSNaim.Text = dbList.Item(0)
                txtSObozn.Text = dbList.Item(1)
                ' Index 3 is the unit and index 2 the mass; the text boxes are not filled in list
                ' order.
                txtSEdin.Text = dbList.Item(3)
                txtSMassa.Text = dbList.Item(2)

                ' The whole catalogue record is written to the block last passed to
                ' SetSelectedObject.
                CadModul.SetAttr(dbList, _objectId)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            'Код для предотвращения дальше нажатия
            e.Handled = True
            ' SuppressKeyPress keeps the Enter key from reaching the combo, so it is not handled a
            ' second time.
            e.SuppressKeyPress = True
        End If

    End Sub

    Private Sub txtSNaim_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSNaim.KeyDown
        ' Enter writes this one field to the block under the fixed tag text "Наименование".
        If e.KeyCode = Keys.Enter Then
            'Изменяем атрибут выбранного блоке
            CadModul.SetOneAttr("Наименование", txtSNaim.Text, _objectId)

            'Код для предотвращения дальше нажатия
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtSObozn_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSObozn.KeyDown
        If e.KeyCode = Keys.Enter Then
            'Изменяем атрибут выбранного блоке
            CadModul.SetOneAttr("Обозначение", txtSObozn.Text, _objectId)

            'Код для предотвращения дальше нажатия
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtSEdin_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSEdin.KeyDown
        If e.KeyCode = Keys.Enter Then
            'Изменяем атрибут выбранного блоке
            CadModul.SetOneAttr("Единица_измерения", txtSEdin.Text, _objectId)

            'Код для предотвращения дальше нажатия
            e.Handled = True
            e.SuppressKeyPress = True
        End If

    End Sub

    Private Sub txtSMassa_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSMassa.KeyDown
        If e.KeyCode = Keys.Enter Then
            'Изменяем атрибут выбранного блоке
            CadModul.SetOneAttr("Масса", txtSMassa.Text, _objectId)

            'Код для предотвращения дальше нажатия
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtSPrim_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSPrim.KeyDown
        If e.KeyCode = Keys.Enter Then
            'Изменяем атрибут выбранного блоке
            CadModul.SetOneAttr("Примечание", txtSPrim.Text, _objectId)

            'Код для предотвращения дальше нажатия
            e.Handled = True
            ' txtSPrim is multiline. Suppressing Enter makes it write the note attribute instead
            ' of adding a line break.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The toolbar state follows the tab, because tsSave_Click decides what to save from the
        ' selected tab.
        Dim xTab = TabControl1.SelectedTab.Name
        ' Mono places grdBD's scroll bars only in a layout while shown; its handle was made while hidden
        If onMono AndAlso xTab = tabDB.Name Then grdBD.PerformLayout()
        'Переключение кнопок на тулбаре
        If xTab = tabElements.Name Then
            tsPaste.Enabled = False
            tsRead.Enabled = False
            tsSave.Enabled = False
            tsUpdate.Enabled = True
            tsWrite.Enabled = False
            tsSrename.Enabled = False
            tsSdelete.Enabled = False
            tsSpic.Enabled = False
            tsSedit.Enabled = False
        ElseIf xTab = tabSetting.Name Then
            tsPaste.Enabled = False
            tsRead.Enabled = False
            tsSave.Enabled = True
            tsUpdate.Enabled = True
            tsWrite.Enabled = False
            tsSrename.Enabled = False
            tsSdelete.Enabled = False
            tsSpic.Enabled = False
            tsSedit.Enabled = False
        ElseIf xTab = tabDB.Name Then
            tsPaste.Enabled = True
            tsRead.Enabled = False
            tsSave.Enabled = True
            tsUpdate.Enabled = True
            tsWrite.Enabled = False
            tsSrename.Enabled = False
            tsSdelete.Enabled = False
            tsSpic.Enabled = False
            tsSedit.Enabled = False
        ElseIf xTab = tabUzel.Name Then
            tsPaste.Enabled = False
            tsRead.Enabled = True
            tsSave.Enabled = True
            tsUpdate.Enabled = False
            tsWrite.Enabled = True
            tsSrename.Enabled = True
            tsSdelete.Enabled = True
            tsSpic.Enabled = True
            tsSedit.Enabled = True
        End If

    End Sub

    Private Sub lstUzel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstUzel.SelectedIndexChanged
        ' Errors here are absorbed without a message. While lstUzel is being rebound,
        ' SelectedValue can still be a DataRowView before ValueMember is set. CInt then throws,
        ' and the grid and picture keep their previous content.
        Try
            Using connection = New SQLiteConnection($"Data Source={dbPath};Version=3;")
                connection.Open()
                ' uzel rows are copied into grdStable by position. The column order of the uzel
                ' table must therefore match the grid columns: name, X, Y, Z, S, A1, A2, layer,
                ' naimen, obozn, mass, izm, diam, tip, visibl, dlina, mirror, id, ind.
                Dim query As String = $"SELECT * FROM uzel WHERE ind={CInt(lstUzel.SelectedValue)}"
                Dim adapter As New SQLiteDataAdapter(query, connection)
                Dim table As New DataTable()
                adapter.Fill(table)
                'Очищаем данные если имеются
                grdStable.Rows.Clear()
                'Загружаем в таблицы, но так, что бы заголовки не были перезагружены
                For Each row As DataRow In table.Rows
                    ' Берём значения ячеек строки таблицы
                    Dim values As Object() = row.ItemArray
                    ' Добавляем строку в таблицу
                    grdStable.Rows.Add(values)
                Next

                ' Для работы с картинкой 
                ' Загрузка данных обновленного узла
                Dim queryUzel As String = $"SELECT pic FROM uname WHERE id={CInt(lstUzel.SelectedValue)}"
                Dim adapterUzel As New SQLiteDataAdapter(queryUzel, connection)

                Dim dataTableUzel As New DataTable()
                adapterUzel.Fill(dataTableUzel)
                If dataTableUzel.Rows.Count > 0 Then
                    Dim imgData As Byte() = Nothing
                    ' A NULL picture leaves the picture box empty.
                    If Not IsDBNull(dataTableUzel.Rows(0)("pic")) Then
                        imgData = DirectCast(dataTableUzel.Rows(0)("pic"), Byte())
                    End If

                    If imgData IsNot Nothing Then
                        Using ms As New System.IO.MemoryStream(imgData)
                            picUzel.Image = System.Drawing.Image.FromStream(ms)
                        End Using
                    Else
                        picUzel.Image = Nothing ' Удаляем изображение из пикчербокса, если imgData равно Nothing
                    End If
                Else
                    ' Удаляем изображение из пикчербокса, если в таблице uname нет записей
                    picUzel.Image = Nothing
                End If
            End Using
            ' grdStable starts disabled in the designer and is enabled only after a node loads or
            ' is saved.
            grdStable.Enabled = True
        Catch ex As Exception

        End Try

    End Sub

    ' Mono raises CellEndEdit while a new row is still the new-row line, whose cells read Nothing:
    ' the value typed there is kept from CellValidating, which Mono raises just before.
    Private newRowValue As Object

    Private Sub grdStable_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles grdStable.CellValidating
        newRowValue = e.FormattedValue
    End Sub

    Private Sub grdStable_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdStable.CellEndEdit

        Dim connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
        connection.Open()
        'Начало транзакции
        Dim transaction As SQLiteTransaction = connection.BeginTransaction()

        Try
            ' Получаем строку, содержащую измененную ячейку
            Dim row As DataGridViewRow = grdStable.Rows(grdStable.CurrentCell.RowIndex)

            ' Получаем ID строки и название SQL-колонки, к которой принадлежит измененная ячейка
            Dim rowId As Object = row.Cells("colSid").Value
            ' The SQL column is the edited grid column name without "colS", written straight into
            ' the statement text. It only works while grid column names match uzel columns.
            Dim columnNameSQL As String = Replace(grdStable.Columns(grdStable.CurrentCell.ColumnIndex).Name, "colS", "")

            ' Получаем новое значение измененной ячейки
            Dim newValue As Object = If(onMono AndAlso e.RowIndex = grdStable.NewRowIndex, newRowValue, grdStable.CurrentCell.Value)

            ' Проверяем, существует ли Id в строке или нет
            If (rowId Is Nothing OrElse DBNull.Value.Equals(rowId)) OrElse rowId.ToString = "" Then
                ' Id в строке пуста, поэтому вставляем новую запись в БД

                ' Начало SQL-запроса на вставку новой записи
                Dim command As New SQLiteCommand($"INSERT INTO uzel ({columnNameSQL}, ind) VALUES (@val, @ind)", connection)

                ' Добавляем параметры SQL-запроса
                command.Parameters.AddWithValue("@val", newValue)
                command.Parameters.AddWithValue("@ind", CInt(lstUzel.SelectedValue))

                command.ExecuteNonQuery()

                ' Получение обновленные данных из БД
                Dim query As String = $"SELECT * FROM uzel WHERE ind={CInt(lstUzel.SelectedValue)}"
                ' A row without an id was just inserted with only the edited column and ind. The
                ' reload shows the id assigned by the database, so later edits of that row take
                ' the UPDATE branch.
                Dim adapter As New SQLiteDataAdapter(query, connection)
                Dim table As New DataTable()
                adapter.Fill(table)

                'Очищаем данные если имеются
                grdStable.Rows.Clear()

                'Загружаем в таблицы, но так , что бы заголовки не были перезагружены
                For Each tableRow As DataRow In table.Rows
                    ' Берём значения ячеек строки таблицы
                    Dim values As Object() = tableRow.ItemArray
                    ' Добавляем строку в таблицу
                    grdStable.Rows.Add(values)
                Next
            Else

                ' Id в строке существует, выполняем обновление записи в БД

                ' Начинаем SQL-запрос на обновление записи
                Dim command As New SQLiteCommand($"UPDATE uzel SET {columnNameSQL} = @val WHERE id = @id", connection)


                ' Добавляем параметры SQL-запроса
                command.Parameters.AddWithValue("@val", newValue)
                ' A row that already has an id gets only the edited column updated.
                command.Parameters.AddWithValue("@id", Convert.ToInt32(rowId))

                command.ExecuteNonQuery()
            End If

            ' Фиксация транзакции
            transaction.Commit()
        Catch ex As Exception
            transaction.Rollback()
            ' Откат транзакции, если произошла ошибка
            MessageBox.Show("Ошибка: " & ex.Message)
        Finally
            connection.Close()
        End Try
    End Sub

    Private Sub grdStable_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles grdStable.UserDeletingRow
        Dim connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
        connection.Open()
        'Начало транзакции
        Dim transaction As SQLiteTransaction = connection.BeginTransaction()
        Try
            ' Получаем строку, содержащую удаляемый ряд
            Dim row As DataGridViewRow = e.Row

            ' Получаем ID удаляемой строки
            Dim rowId As Object = row.Cells("colSid").Value

            ' The row is removed from uzel as soon as the grid deletes it; tsSave is not involved.
            Dim command As New SQLiteCommand("DELETE FROM uzel WHERE id = @id", connection)
            command.Parameters.AddWithValue("@id", rowId)
            command.ExecuteNonQuery()

            'Фиксация транзакции
            transaction.Commit()
        Catch ex As Exception
            transaction.Rollback()
            ' Откат транзакции, если произошла ошибка
            MessageBox.Show("Ошибка: " & ex.Message)
        Finally
            connection.Close()
        End Try
    End Sub

    Private Sub tsSdelete_Click(sender As Object, e As EventArgs) Handles tsSdelete.Click
        Dim connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
        connection.Open()
        'Начало транзакции
        Dim transaction As SQLiteTransaction = connection.BeginTransaction()
        Try
            ' With no node selected, SelectedValue is Nothing and CInt gives 0.
            Dim index As Integer = CInt(lstUzel.SelectedValue)
            ' The node header and its uzel rows (ind = id) are removed in one transaction, so
            ' either both go or neither does.
            Dim command As New SQLiteCommand("DELETE FROM uname WHERE id = @id", connection)
            command.Parameters.AddWithValue("@id", index)
            command.ExecuteNonQuery()

            Dim command2 As New SQLiteCommand("DELETE FROM uzel WHERE ind = @ind", connection)
            command2.Parameters.AddWithValue("@ind", index)
            command2.ExecuteNonQuery()

            'Фиксация транзакции
            transaction.Commit()
            'Перезагрузка списка и настраиваем заново таблицу - аналогично коду в функции Refresh_data
            Dim queryUzel As String = "SELECT id, name FROM uname"
            Dim adapterUzel As New SQLiteDataAdapter(queryUzel, connection)
            Dim dataTableUzel As New DataTable()
            adapterUzel.Fill(dataTableUzel)
            lstUzel.DataSource = dataTableUzel
            lstUzel.DisplayMember = "name"
            lstUzel.ValueMember = "id"

        Catch ex As Exception
            transaction.Rollback()
            ' Откат транзакции, если произошла ошибка
            MessageBox.Show("Ошибка: " & ex.Message)
        Finally
            connection.Close()
        End Try
    End Sub

    Private Sub tsSrename_Click(sender As Object, e As EventArgs) Handles tsSrename.Click
        Dim preName As String = (CType(lstUzel.SelectedItem, System.Data.DataRowView))(lstUzel.DisplayMember).ToString
        Dim newName As String = InputBox("Измените имя:", "Редактирование", preName)

        ' InputBox returns an empty string on Cancel as well as on empty input. Both, and an
        ' unchanged name, leave the database untouched.
        If newName = "" OrElse newName = preName Then Exit Sub

        Dim connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
        connection.Open()
        'Начало транзакции
        Dim transaction As SQLiteTransaction = connection.BeginTransaction()
        Try
            Dim index As Integer = CInt(lstUzel.SelectedValue)
            Dim command As New SQLiteCommand("UPDATE uname SET name = @val WHERE id = @id", connection)
            command.Parameters.AddWithValue("@val", newName)
            command.Parameters.AddWithValue("@id", index)
            command.ExecuteNonQuery()

            'Фиксация транзакции
            transaction.Commit()
            'Перезагрузка списка и настраиваем заново таблицу - аналогично коду в функции Refresh_data
            Dim queryUzel As String = "SELECT id, name FROM uname"
            Dim adapterUzel As New SQLiteDataAdapter(queryUzel, connection)
            Dim dataTableUzel As New DataTable()
            adapterUzel.Fill(dataTableUzel)
            lstUzel.DataSource = dataTableUzel
            lstUzel.DisplayMember = "name"
            lstUzel.ValueMember = "id"

        Catch ex As Exception
            transaction.Rollback()
            ' Откат транзакции, если произошла ошибка
            MessageBox.Show("Ошибка: " & ex.Message)
        Finally
            connection.Close()
        End Try
    End Sub

    Private Sub tsSpic_Click(sender As Object, e As EventArgs) Handles tsSpic.Click
        ' Проверьте, есть ли изображение в буфере обмена
        If Clipboard.ContainsImage Then
            ' Получите изображение из буфера обмена
            Dim clipboardImage As Image = Clipboard.GetImage()

            ' Преобразуйте изображение в массив байтов
            Dim ms As New System.IO.MemoryStream()
            ' The picture is stored as PNG whatever format the clipboard holds.
            clipboardImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            Dim imageBytes As Byte() = ms.ToArray()

            'Подключение к БД для сохранения изображения
            Using connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
                connection.Open()
                'Начало транзакции
                Dim transaction As SQLiteTransaction = connection.BeginTransaction()
                Try
                    Dim index As Integer = CInt(lstUzel.SelectedValue)
                    Dim command As New SQLiteCommand("UPDATE uname SET pic = @img WHERE id = @id", connection)
                    command.Parameters.Add("@img", DbType.Binary).Value = imageBytes
                    command.Parameters.AddWithValue("@id", index)

                    command.ExecuteNonQuery()

                    'Фиксация транзакции
                    transaction.Commit()

                    'Отобразить изображемение
                    picUzel.Image = Clipboard.GetImage()
                Catch ex As Exception
                    transaction.Rollback()
                    ' Откат транзакции, если произошла ошибка
                    MessageBox.Show("Ошибка при сохранении изображения: " & ex.Message)
                End Try

            End Using
        Else
            MessageBox.Show("В буфере обмена нет изображения.")
        End If

    End Sub

    Private Sub grdStable_SelectionChanged(sender As Object, e As EventArgs) Handles grdStable.SelectionChanged
        ' Mono raises this while the control is created, before Load has written the catalogue
        If groupBoxes Is Nothing Then Exit Sub
        Try
            ' colStip holds the element type of the row. DBNull clears the list. An unset cell is
            ' not DBNull, so it queries with an empty type and gets an empty list.
            If IsDBNull(grdStable.Rows(grdStable.CurrentCell.RowIndex).Cells("colStip").Value) = False Then
                Dim table As New DataTable()
                Using connection = New SQLiteConnection($"Data Source={dbPath};Version=3;")
                    connection.Open()
                    Dim xQuery = "SELECT id, fullName FROM elements WHERE smallName = @smallName"
                    Dim adapter As New SQLiteDataAdapter(xQuery, connection)
                    adapter.SelectCommand.Parameters.AddWithValue("@smallName", Convert.ToString(grdStable.Rows(grdStable.CurrentCell.RowIndex).Cells("colStip").Value))
                    adapter.Fill(table)
                End Using
                cmbSelement.DataSource = table
                cmbSelement.DisplayMember = "fullName"
                cmbSelement.ValueMember = "id"

                ' FindString matches the first entry that starts with the row's name.
                Dim selectIndex = cmbSelement.FindString(grdStable.Rows(grdStable.CurrentCell.RowIndex).Cells("colSnaimen").Value)
                If selectIndex <> -1 Then
                    cmbSelement.SelectedIndex = selectIndex
                End If
            Else
                cmbSelement.DataSource = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub tsSedit_Click(sender As Object, e As EventArgs) Handles tsSedit.Click
        ' Изменяем выбранный тип

        Dim connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
        connection.Open()
        'Начало транзакции
        Dim transaction As SQLiteTransaction = connection.BeginTransaction()
        Try
            ' Получаем строку, содержащую UzelID
            Dim row As DataGridViewRow = grdStable.Rows(grdStable.CurrentCell.RowIndex)
            ' Получаем название ID строки 
            Dim rowId As Object = row.Cells("colSid").Value

            ' The code uses the returned list as 0 name, 1 designation, 2 mass, 3 unit, 4
            ' diameter, and the parameters below follow that order.
            Dim dbList = FormModul.GetDBTableToList(dbPath, cmbSelement.SelectedValue)

            ' Обновляем атрибуты в БД
            Dim command As New SQLiteCommand("UPDATE uzel SET naimen = @naimen, obozn = @obozn, mass = @mass, izm = @izm, diam = @diam WHERE id = @id", connection)
            command.Parameters.AddWithValue("@naimen", dbList(0))
            command.Parameters.AddWithValue("@obozn", dbList(1))
            command.Parameters.AddWithValue("@mass", dbList(2))
            command.Parameters.AddWithValue("@izm", dbList(3))
            command.Parameters.AddWithValue("@diam", dbList(4))
            command.Parameters.AddWithValue("@id", Convert.ToInt32(rowId))

            command.ExecuteNonQuery()

            'Обновляем таблицу 
            Dim query As String = $"SELECT * FROM uzel WHERE ind={CInt(lstUzel.SelectedValue)}"
            ' This uses the same connection as the update, so the reload already sees the change
            ' before Commit.
            Dim adapter As New SQLiteDataAdapter(query, connection)
            Dim table As New DataTable()
            adapter.Fill(table)

            'Очищаем данные если имеются
            grdStable.Rows.Clear()

            'Загружаем в таблицы, но так, что бы заголовки не были перезагружены
            For Each tableRow As DataRow In table.Rows
                ' Берём значения ячеек строки таблицы
                Dim values As Object() = tableRow.ItemArray
                ' Добавляем строку в таблицу
                grdStable.Rows.Add(values)
            Next

            'Фиксация транзакции
            transaction.Commit()
        Catch ex As Exception
            transaction.Rollback()
            ' Откат транзакции, если произошла ошибка
            MessageBox.Show("Ошибка: " & ex.Message)
        Finally
            connection.Close()
        End Try
    End Sub
End Class
