' Runs a palette that lists the active drawing's layouts and viewports, edits layout plot
' settings, names, tab order and paper size, pans or resizes the first user viewport of the
' current layout, labels viewports in model space and inserts a numbered attribute block.
' Load_View fills both grids and stores the document name in CadDocName, which most handlers check
' before acting. A click on a layout's column 2 cell makes that layout current and loads CadPaper
' and the centre, scale and twist text boxes, which the pan, zoom and resize actions then read.
' Database edits use the .NET API under a document lock; style, tab order, deletion and media
' changes use the COM document.
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.Ribbon
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Runtime
Imports System.Windows
Imports System.Diagnostics
Imports System.Data.SQLite
Imports Autodesk.AutoCAD.ApplicationServices

Public Class UC_Main
    ''' <summary>
    ''' Shared loop counter; Load_View, grdLayout_CellEndEdit and tsStyle_Click each reset it to 0
    ''' before their loops, so no value carries over between them.
    ''' </summary>
    Dim X As Integer
    ''' <summary>
    ''' Tab order of the row being edited, captured in grdLayout_CellBeginEdit and written back by
    ''' grdLayout_CellEndEdit when the typed position is rejected.
    ''' </summary>
    Dim TOrder As Integer
    ''' <summary>
    ''' Set only in Load_View; most handlers use its editor and database, so after another drawing
    ''' becomes active they still refer to the loaded one until a reload.
    ''' </summary>
    Dim acDoc As Document
    ''' <summary>
    ''' Media name of the layout last loaded by a column 2 click; cmbPrint_TextChanged passes it to
    ''' SetPlotConfigurationName. ResizeFormat has a parameter of the same name that hides this
    ''' field inside that method.
    ''' </summary>
    Dim CadFormat As String
    Dim acCurDb As Database
    ''' <summary>
    ''' Viewport last opened by a handler; View_Info reads it, so View_Info is called while the
    ''' viewport is still open inside the handler's transaction.
    ''' </summary>
    Dim wVP As Viewport
    Dim acLayout As Layout
    ''' <summary>
    ''' New view centre X and Y. The elements are Object, so text box strings and numbers both fit
    ''' and are converted when the Point2d is built.
    ''' </summary>
    Dim CadCentr(1) As Object
    ''' <summary>
    ''' Width and height of the first user viewport in paper units, stored as Integer, so a Double
    ''' size is rounded on assignment: 287.5 becomes 288. View_Edit uses them as the pan step, and
    ''' ResizeFormat and the zoom handler use them as the sheet size.
    ''' </summary>
    Dim CadPaper(1) As Integer
    ''' <summary>
    ''' Layout name before the cell edit, captured by grdLayout_CellBeginEdit; grdLayout_CellEndEdit
    ''' renames from this name.
    ''' </summary>
    Dim OldNameLayout As String
    Dim acApp As AcadApplication
    Dim CadDoc As AcadDocument
    ''' <summary>
    ''' Name of the drawing the palette was loaded from; handlers compare it with the current COM
    ''' document's name to detect a switch.
    ''' </summary>
    Dim CadDocName As String
    ''' <summary>
    ''' Numeric value of txtNum, refreshed on each text change of the prefix, number or suffix box.
    ''' </summary>
    Dim autoNum As Integer
    ''' <summary>
    ''' Block name counted by PasteBlock and inserted by picPasteOne_Click.
    ''' </summary>
    Dim FBlockName As String = "Форматы"

    ''' <summary>
    ''' Fills the palette first, then subscribes so that later document switches reload it.
    ''' </summary>
    Private Sub UC_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_View()
        ' Подписка на событие активации документа
        AddHandler Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.DocumentActivated, AddressOf DocumentManager_DocumentActivated
    End Sub
    ''' <summary>
    ''' Rebuilds the layout grid, the printer and style lists and the viewport grid from the active
    ''' document. Other handlers call it to resync after layouts change, because grid column 4 holds
    ''' collection indexes that shift when layouts are added or removed.
    ''' </summary>
    Private Sub Load_View()
        ' Получаем ссылку на текущее приложение AutoCAD
        acDoc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        acApp = Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication
        ' Without a COM active document the palette is disabled and the method returns before any
        ' grid is cleared, so the old rows stay visible.
        Try
            CadDoc = acApp.ActiveDocument
            Me.Enabled = True
        Catch ex As System.Exception
            Me.Enabled = False
            Exit Sub
        End Try

        CadDocName = CadDoc.Name

        ' Листы ============================
        X = 0
        grdLayout.Rows.Clear()
        ' Walks the COM Layouts collection by index from 0 to Count - 1, adding one row per
        ' layout. A layout that comes back as Nothing still gets a row, but that row stays empty;
        ' later code tests the name cell for an empty string and column 4 with IsNumeric for this
        ' case.
        Do Until X = CadDoc.Layouts.Count
            Dim wLO As AcadLayout
            wLO = CadDoc.Layouts.Item(X)

            grdLayout.Rows.Add()
            If Not wLO Is Nothing Then
                ' Str puts a leading space before a non-negative number, so the row header reads "
                ' 0", " 1" and so on.
                grdLayout.Rows(grdLayout.RowCount - 1).HeaderCell.Value = Str(wLO.TabOrder)

                ' Column 0 holds the layout's COM object ID as text, wrapped in parentheses.
                grdLayout.Rows(grdLayout.RowCount - 1).Cells(0).Value = "(" & CStr(wLO.ObjectID) & ")"
                grdLayout.Rows(grdLayout.RowCount - 1).Cells(1).Value = wLO.Name
                ' The tooltip holds the name's character count, so a name with trailing spaces
                ' shows a count larger than its visible length.
                grdLayout.Rows(grdLayout.RowCount - 1).Cells(1).ToolTipText = Len(wLO.Name)
                ' Column 2 is the click target that grdLayout_CellClick reacts to.
                grdLayout.Rows(grdLayout.RowCount - 1).Cells(2).Value = "Клик"
                grdLayout.Rows(grdLayout.RowCount - 1).Cells(3).Value = wLO.StyleSheet
                ' Column 4 keeps the collection index X, used later with Layouts.Item to reach
                ' this same layout. Column 5 keeps the tab order and is the editable position.
                grdLayout.Rows(grdLayout.RowCount - 1).Cells(4).Value = X
                grdLayout.Rows(grdLayout.RowCount - 1).Cells(5).Value = wLO.TabOrder

            End If
            X = X + 1
        Loop
        ' Sorting by tab order puts the rows in sheet tab order, with Model first at tab order 0,
        ' while column 4 still points to each layout's collection position.
        grdLayout.Sort(grdLayout.Columns(5), System.ComponentModel.ListSortDirection.Ascending)
        '===================================


        ' Принтер ===========================
        cmbPrint.Items.Clear()
        ' Device names come from the plot settings validator; setting Sorted afterwards orders the
        ' list alphabetically.
        For Each acPlotDeviceName As String In PlotSettingsValidator.Current.GetPlotDeviceList()
        cmbPrint.Items.Add(acPlotDeviceName)
        Next
        cmbPrint.Sorted = True
        ' ===================================

        ' Стили =============================
        cmbStyle.Items.Clear()
        ' Plot style table names come from the same validator and are sorted the same way.
        For Each StyleName As String In PlotSettingsValidator.Current.GetPlotStyleSheetList()
            cmbStyle.Items.Add(StyleName)
        Next
        cmbStyle.Sorted = True
        ' ===================================

        acDoc.Editor.WriteMessage(vbLf & "Данные загружены в плагин")

        ' Lists every Viewport entity found in every block table record, layouts and other block
        ' definitions alike, with its owner's layout and a centre. The corners are ViewCenter
        ' minus and plus half of Width and Height, so their midpoint is ViewCenter again: centre
        ' (100, 50), width 40 and height 20 give corners (80, 40) and (120, 60) and centre (100,
        ' 50).
        grdVport.Rows.Clear() ' Очищаем таблицу
        Using tr As Transaction = acDoc.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(tr.GetObject(acDoc.Database.BlockTableId, OpenMode.ForRead), BlockTable)

            For Each btrId As ObjectId In bt
                Dim btr As BlockTableRecord = DirectCast(tr.GetObject(btrId, OpenMode.ForRead), BlockTableRecord)

                For Each objId As ObjectId In btr
                    Dim ent As DBObject = tr.GetObject(objId, OpenMode.ForRead)

                    ' Проверяем, является ли объект видовым экраном
                    If TypeOf ent Is Viewport Then
                        Dim vp As Viewport = TryCast(ent, Viewport)
                        Dim leftBottom As Point2d = vp.ViewCenter - New Vector2d(vp.Width / 2, vp.Height / 2)
                        Dim rightTop As Point2d = vp.ViewCenter + New Vector2d(vp.Width / 2, vp.Height / 2)

                        ' Вычисляем центр видового экрана
                        Dim xCenter As Double = (leftBottom.X + rightTop.X) / 2
                        Dim yCenter As Double = (leftBottom.Y + rightTop.Y) / 2

                        grdVport.Rows.Add()

                        ' Добавляем данные в таблицу
                        grdVport(colLID.Index, grdVport.Rows.Count - 1).Value = btr.LayoutId
                        ' The name lookup runs only when the id's text is longer than five
                        ' characters; otherwise the name cell stays empty, and the label command
                        ' later writes empty text for that row.
                        If Len(btr.LayoutId.ToString) > 5 Then grdVport(colName.Index, grdVport.Rows.Count - 1).Value = GetLayoutNameFromLayoutId(btr.LayoutId)

                        ' colX and colY feed МеткаЛистаToolStripMenuItem_Click, which places a
                        ' label at this point in model space.
                        grdVport(colX.Index, grdVport.Rows.Count - 1).Value = xCenter
                        grdVport(colY.Index, grdVport.Rows.Count - 1).Value = yCenter
                    End If
                Next
            Next
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Runs on every document activation: it reloads the palette and, when a document was found,
    ''' refreshes the block count, which PasteBlock does only while tab 2 is shown.
    ''' </summary>
    Private Sub DocumentManager_DocumentActivated()
        ' Обработчик события активации документа
        Load_View() ' Обновляем список листов при активации документа
        If Me.Enabled Then
            PasteBlock()
        End If

    End Sub

    ''' <summary>
    ''' Column 2 click: makes the row's layout current and loads its plot settings and first user
    ''' viewport into the palette. A document switch answered Yes reloads and returns, so the user
    ''' has to click again.
    ''' </summary>
    Private Sub grdLayout_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdLayout.CellClick
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
                Exit Sub
            Else
                Exit Sub
            End If
        End If

        ' A row with an empty name cell cannot be matched to a layout, so the click stops here.
        If grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value = "" Then
            acDoc.Editor.WriteMessage(vbLf & "Этот баг мне известен, но что его вызывает я не знаю. Продолжение не возможно")
            Exit Sub
        End If
        ' Определяем номер выделенной ячейки


        ' Проверяем, клик это на стиле печати
        If grdLayout.CurrentCell.ColumnIndex = 2 Then

            ' Выбираем лист
            Dim MyLayoutManager As LayoutManager = LayoutManager.Current
            If grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value = MyLayoutManager.CurrentLayout Then Exit Sub ' Проверка на повторное открытие активного листа, т.к. в коллекции сбиваются индексы листов 
            ' The palette runs outside a command, so the document is locked before the current
            ' layout is switched and the database is read.
            Using docLock As DocumentLock = acDoc.LockDocument()
                MyLayoutManager.CurrentLayout = grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value

                acCurDb = acDoc.Database ' Устанавливаем соединение с БД
                'Начинаем обработку
                Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                    ' Делаем активным лист c которого хотим брать данные для печати
                    acLayout = acTrans.GetObject(MyLayoutManager.GetLayoutId(MyLayoutManager.CurrentLayout), OpenMode.ForRead)

                    ' Stored before cmbPrint.Text is set, because that assignment raises
                    ' cmbPrint_TextChanged, which reads CadFormat to rebuild the media list.
                    CadFormat = acLayout.CanonicalMediaName

                    ' Выставляем значения свойств печати из активного листа
                    cmbPrint.Text = acLayout.PlotConfigurationName        ' Принтер
                    ' Set after the printer, so the media list has already been rebuilt for the
                    ' new device.
                    cmbFormat.Text = acLayout.CanonicalMediaName          ' Формат
                    cmbStyle.Text = acLayout.CurrentStyleSheet            ' Стиль печати
                    ' No rotation checks rbtnAlb; any other of the four rotations checks
                    ' rbtnKniga.
                    If acLayout.PlotRotation = PlotRotation.Degrees000 Then rbtnAlb.Checked = True Else rbtnKniga.Checked = True
                    grpPrint.Text = "Свойства печати. Единицы чертежа - " & acLayout.PlotPaperUnits.ToString()

                    If MyLayoutManager.CurrentLayout <> "Model" Then ' При выборе "Model" вставлет пустое значение
                        Dim vportIds As ObjectIdCollection = acLayout.GetViewports()
                        ' Проверка на существование видового экрана
                        If vportIds.Count = 0 Then
                            ' When GetViewports returns none, Initialize is called and the list is
                            ' read again. Initialize needs write access, so the layout is upgraded
                            ' for that call only and then downgraded.
                            acLayout.UpgradeOpen()
                            acLayout.Initialize()
                            acLayout.DowngradeOpen()
                            vportIds = acLayout.GetViewports()
                        End If

                        txtVport.Text = CStr(vportIds.Count)                  ' Количество видовых экранов
                        ' GetViewports lists the layout's own paper-space viewport at index 0, so
                        ' index 1 is the first viewport the user placed on the sheet. The pan, centre,
                        ' edit and resize handlers use the same index. A sheet left with only its own
                        ' viewport has none to show.
                        If vportIds.Count > 1 Then
                            wVP = acTrans.GetObject(vportIds(1), OpenMode.ForRead) ' Навыбор первого видового экрана
                            ' Форматы вьюпорта 
                            CadPaper(0) = wVP.Width
                            CadPaper(1) = wVP.Height
                            View_Info()
                        End If
                        ' Prints the view centre of every viewport of the layout, including index
                        ' 0, to the command line.
                        acDoc.Editor.WriteMessage("Координаты" & vbLf)
                        Dim vPort As Viewport
                        For i = 0 To vportIds.Count - 1
                            vPort = acTrans.GetObject(vportIds(i), OpenMode.ForRead)
                            acDoc.Editor.WriteMessage("X=" & CStr(vPort.ViewCenter.Coordinate(0)) & " Y=" & vPort.ViewCenter.Coordinate(1) & vbLf)
                        Next i
                    End If

                    acTrans.Abort()
                End Using
            End Using
        End If


    End Sub
    ''' <summary>
    ''' Shows the open viewport wVP in the text boxes: centre X and Y, CustomScale, and TwistAngle
    ''' converted from radians to degrees, so π/2 shows as 90. The edit, centre, pan, zoom and
    ''' resize handlers later read these boxes back.
    ''' </summary>
    Private Sub View_Info()
        '  Отобразить сведенья о зикале,продвижении и виде экранов
        txtX.Text = wVP.ViewCenter.Coordinate(0)
        txtY.Text = wVP.ViewCenter.Coordinate(1)
        txtS.Text = wVP.CustomScale
        txtAngle.Text = wVP.TwistAngle * 180 / Math.PI
    End Sub

    ''' <summary>
    ''' Rebuilds the paper size list for the typed or selected device. On Error Resume Next makes
    ''' each failing statement be skipped and the next one run.
    ''' </summary>
    Private Sub cmbPrint_TextChanged(sender As Object, e As EventArgs) Handles cmbPrint.TextChanged, cmbPrint.SelectedIndexChanged
        On Error Resume Next
        ' Свержу форматы бумаги в зависимости от принтера
        If cmbPrint.Text <> "" Then
            cmbFormat.Items.Clear() ' Очищаем список форматов
            ' A temporary model-type PlotSettings holds the device only for the media query and is
            ' disposed at End Using, so no layout is changed.
            Using newPlotSettings As New PlotSettings(True)
                With PlotSettingsValidator.Current
                    ' Зададим имя печатающего/записывающего устройства
                    .SetPlotConfigurationName(newPlotSettings, cmbPrint.Text, CadFormat)
                    For Each strNameP As String In .GetCanonicalMediaNameList(newPlotSettings)
                        cmbFormat.Items.Add(strNameP)
                    Next
                End With
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Works on the first user viewport of the current layout, as the pan does.
    ''' </summary>
    Private Sub btnEdit_VP_Click(sender As Object, e As EventArgs) Handles btnEdit_VP.Click
        ' Writes txtX, txtY and txtS into the viewport. Unlike the guards in the other handlers, a
        ' Yes at the document prompt here reloads and then continues with the edit.
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If


        acCurDb = acDoc.Database ' Устанавливаем соединение с БД
        'Начинаем обработку
        Using docLock As DocumentLock = acDoc.LockDocument(), acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            acLayout = acTrans.GetObject(LayoutManager.Current.GetLayoutId(LayoutManager.Current.CurrentLayout), OpenMode.ForRead)
            ' Перебираем видовые экраны и ищем удовлетворяющий нас по номеру
            Dim vportIds As ObjectIdCollection = acLayout.GetViewports()
            wVP = acTrans.GetObject(vportIds(1), OpenMode.ForWrite)
            Using wVP
                ' Изменяем значения центра и размер
                CadCentr(0) = txtX.Text
                CadCentr(1) = txtY.Text
                ' The text box strings convert to Double here; text that is not a number raises an
                ' exception, and the transaction is disposed without a commit.
                wVP.ViewCenter = New Point2d(CadCentr(0), CadCentr(1))
                wVP.CustomScale = txtS.Text
                ' Rereading through View_Info shows the values as the viewport stored them.
                View_Info()
            End Using
            acTrans.Commit()
        End Using

    End Sub

    ''' <summary>
    ''' Snaps the first user viewport's centre and custom scale to whole numbers.
    ''' </summary>
    Private Sub btnCentr_Click(sender As Object, e As EventArgs) Handles btnCentr.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
                Exit Sub
            Else
                Exit Sub
            End If
        End If

        acCurDb = acDoc.Database ' Устанавливаем соединение с БД
        'Начинаем обработку
        Using docLock As DocumentLock = acDoc.LockDocument(), acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            acLayout = acTrans.GetObject(LayoutManager.Current.GetLayoutId(LayoutManager.Current.CurrentLayout), OpenMode.ForRead)
            ' Перебираем видовые экраны и ищем удовлетворяющий нас по номеру
            Dim vportIds As ObjectIdCollection = acLayout.GetViewports()
            wVP = acTrans.GetObject(vportIds(1), OpenMode.ForWrite)
            Using wVP
                ' Округляем значение центра и зумируем
                CadCentr(0) = CInt(wVP.ViewCenter.Coordinate(0))
                CadCentr(1) = CInt(wVP.ViewCenter.Coordinate(1))
                wVP.ViewCenter = New Point2d(CadCentr(0), CadCentr(1))
                wVP.CustomScale = CInt(wVP.CustomScale)
                View_Info()
            End Using
            acTrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Pans the first user viewport of the current layout by a paper distance divided by the scale,
    ''' so the view moves by whole sheets. The eight direction buttons share it and pass CadPaper
    ''' values with signs.
    ''' </summary>
    Private Sub View_Edit(sdvigX As Integer, sdvigY As Integer)

        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
                Exit Sub
            Else
                Exit Sub
            End If
        End If

        Dim MyLayoutManager As LayoutManager = LayoutManager.Current
        ' Сверху изменяем значения центра по оси X

        acCurDb = acDoc.Database ' Устанавливаем соединение с БД
        'Начинаем обработку
        Using docLock As DocumentLock = acDoc.LockDocument(), acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            ' Делаем активным лист c которого хотим брать данные для печати
            acLayout = acTrans.GetObject(MyLayoutManager.GetLayoutId(MyLayoutManager.CurrentLayout), OpenMode.ForRead)

            ' Добавляем проверку на форматы листов
            If acLayout.LayoutName <> "Model" Then ' При выборе "Model" вставлет пустое значение

                ' Перебираем видовые экраны и ищем удовлетворяющий нас по номеру
                Dim vportIds As ObjectIdCollection = acLayout.GetViewports()
                wVP = acTrans.GetObject(vportIds(1), OpenMode.ForWrite)
                Using wVP
                    ' +Половина формата печато и поделить на масштаб
                    CadCentr(0) = wVP.ViewCenter.Coordinate(0) + sdvigX / txtS.Text
                    CadCentr(1) = wVP.ViewCenter.Coordinate(1) + sdvigY / txtS.Text
                    wVP.ViewCenter = New Point2d(CadCentr(0), CadCentr(1))
                    View_Info()

                End Using

            Else
                ' Model has no paper-space viewport to move, so nothing changes; the transaction
                ' still commits.
                acDoc.Editor.WriteMessage(vbLf & "Работает только с активными листами")
            End If

            acTrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' With chkKlon checked, the current row's layout is first copied under the name
    ''' "name-RowCount", for example "Sheet1-5" in a five-row grid; the pan then acts on whichever
    ''' layout is current at that moment.
    ''' </summary>
    Private Sub btnRight_Click(sender As Object, e As EventArgs) Handles btnRight.Click
        If chkKlon.Checked Then
            CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)
        End If
        ' A positive width moves the view one sheet to the right.
        View_Edit(CadPaper(0), 0)
    End Sub

    Private Sub btnLeft_Click(sender As Object, e As EventArgs) Handles btnLeft.Click
        If chkKlon.Checked Then
            CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)
        End If
        ' A negative width moves it one sheet to the left.
        View_Edit(-CadPaper(0), 0)
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        If chkKlon.Checked Then
            CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)
        End If
        ' A positive height moves it one sheet up.
        View_Edit(0, CadPaper(1))
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        If chkKlon.Checked Then
            CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)
        End If
        ' A negative height moves it one sheet down.
        View_Edit(0, -CadPaper(1))
    End Sub

    Private Sub btnLU_Click(sender As Object, e As EventArgs) Handles btnLU.Click
        If chkKlon.Checked Then
            CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)
        End If
        ' Left and up together: the centre moves by minus the width and plus the height, each
        ' divided by the scale.
        View_Edit(-CadPaper(0), CadPaper(1))
    End Sub

    Private Sub btnRU_Click(sender As Object, e As EventArgs) Handles btnRU.Click
        If chkKlon.Checked Then
            CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)
        End If
        ' Right and up: both steps are positive.
        View_Edit(CadPaper(0), CadPaper(1))
    End Sub

    Private Sub btnRD_Click(sender As Object, e As EventArgs) Handles btnRD.Click
        If chkKlon.Checked Then
            CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)
        End If
        ' Right and down: the width is positive, the height negative.
        View_Edit(CadPaper(0), -CadPaper(1))
    End Sub

    Private Sub btnLD_Click(sender As Object, e As EventArgs) Handles btnLD.Click
        If chkKlon.Checked Then
            CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)
        End If
        ' Left and down: both steps are negative.
        View_Edit(-CadPaper(0), -CadPaper(1))
    End Sub

    ''' <summary>
    ''' Copies the current row's layout with the same "name-RowCount" pattern the pan buttons use;
    ''' the Model row is skipped.
    ''' </summary>
    Private Sub КопироватьToolStripButton_Click(sender As Object, e As EventArgs) Handles КопироватьToolStripButton.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If

        If grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value <> "Model" Then CopyLayout(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & "-" & grdLayout.RowCount, grdLayout, chkKlon.Checked, False)

    End Sub

    ''' <summary>
    ''' Opens the help page through the system's default handler for web addresses.
    ''' </summary>
    Private Sub СправкаToolStripButton_Click(sender As Object, e As EventArgs) Handles СправкаToolStripButton.Click
        Process.Start("http://docs.example/page/ledit.php")
    End Sub

    ''' <summary>
    ''' Runs after any cell edit. The first part renames the layout when column 1 changed; the
    ''' second part applies a new tab order when the edited cell is in column 5.
    ''' </summary>
    Private Sub grdLayout_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdLayout.CellEndEdit
        If OldNameLayout <> "Model" Then
            If OldNameLayout <> "" Then ' Есть примеры когда этих пустых листов становится 3 и тогда некорректно себя ведёт коллекция листов
                ' Trimming first means a name that differs only by outer spaces counts as
                ' unchanged, and no rename runs.
                grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value = Trim(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value)
                If OldNameLayout <> grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value Then
                    ' The dictionary check runs in its own transaction; the rename then goes
                    ' through LayoutManager under a document lock.
                    acCurDb = acDoc.Database ' Устанавливаем соединение с БД
                    'Проверка на задвоение имён в чертеже
                    ' Получаем имена листов
                    Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction
                        Dim AcLayoutDict As DBDictionary = acTrans.GetObject(acCurDb.LayoutDictionaryId, OpenMode.ForRead)
                        ' A name already taken reverts the cell, and no rename is made.
                        Dim nameTaken As Boolean = AcLayoutDict.Contains(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value)
                        If nameTaken Then
                            acDoc.Editor.WriteMessage(vbLf & "Лист " & grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value & " уже есть в чертеже. " & OldNameLayout)
                            grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value = OldNameLayout
                            acTrans.Commit()
                            Exit Sub
                        End If
                        acTrans.Commit()
                    End Using

                    ' The text "Model" is never used as a new name.
                    If grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value <> "Model" Then
                        Dim MyLayoutManager As LayoutManager = LayoutManager.Current
                        Using docLock As DocumentLock = acDoc.LockDocument()
                            MyLayoutManager.RenameLayout(OldNameLayout, grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value)
                            ' Regen redraws the drawing after the rename.
                            acDoc.Editor.Regen()
                        End Using
                    End If
                End If
            End If
        End If

        ' Проверяем, клик это на таб ордер
        If grdLayout.CurrentCell.ColumnIndex = 5 Then
            ' Accepted positions run from 1 to RowCount - 1: with six rows, Model plus five
            ' sheets, 1 to 5 are allowed, and 0 or 6 put TOrder back into the cell.
            If grdLayout.CurrentCell.Value <> 0 Then
                If grdLayout.CurrentCell.Value < grdLayout.RowCount Then
                    ' The layout is reached through its collection index in column 4, not through
                    ' the row position, because the rows are sorted by tab order.
                    CadDoc.Layouts.Item(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(4).Value).TabOrder = grdLayout.CurrentCell.Value
                    ' Setting one tab order can shift others, so every row's tab order is read
                    ' again before the grid is resorted.
                    X = 0
                    Do Until X = grdLayout.RowCount
                        grdLayout.Rows(X).Cells(5).Value = CadDoc.Layouts.Item(grdLayout.Rows(X).Cells(4).Value).TabOrder
                        X = X + 1
                    Loop
                    grdLayout.Sort(grdLayout.Columns(5), System.ComponentModel.ListSortDirection.Ascending) ' Сортируем таблицу по таб ордер
                Else
                    MsgBox("Позиция не может быть больше чем общее количество строк" & vbCrLf & "и это не может быть Model с индексом 0")
                    grdLayout.CurrentCell.Value = TOrder
                End If
            Else
                grdLayout.CurrentCell.Value = TOrder ' При вводе 0 в ячейку она автоматически изменится на 1, и чтобы этого не допустить, дальше будет проверка.
            End If
        End If
    End Sub

    ''' <summary>
    ''' Captures the name and tab order before editing, so grdLayout_CellEndEdit can compare or
    ''' restore them.
    ''' </summary>
    Private Sub grdLayout_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdLayout.CellBeginEdit
        If grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value = "" Then
            acDoc.Editor.WriteMessage(vbLf & "Этот баг мне известен, но что его вызывает я не знаю. Продолжение не возможно")
            Exit Sub
        End If
        OldNameLayout = grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value
        TOrder = grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(5).Value
    End Sub

    Private Sub tsRefresh_Click(sender As Object, e As EventArgs) Handles tsRefresh.Click
        Load_View()
    End Sub

    ''' <summary>
    ''' Asks for a drawing and a layout name, passes both to ImportLayout, then reloads the grid.
    ''' InputBox returns an empty string when it is cancelled.
    ''' </summary>
    Private Sub tsImportLayout_Click(sender As Object, e As EventArgs) Handles tsImportLayout.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If

        Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()

        openFileDialog1.Filter = "Чертежи AutoCAD (dwg)|*.dwg"
        If (openFileDialog1.ShowDialog(Me) = DialogResult.OK) Then
            ' Получаем выбранный путь к файлу
            Dim selectedFilePath As String = openFileDialog1.FileName
            ImportLayout(selectedFilePath, InputBox("Напишите наименование листа", "Импорт настроек листа"))
            Load_View()
        End If
    End Sub

    ''' <summary>
    ''' Applies the style chosen in cmbStyle to every selected row's layout through the COM
    ''' collection, using column 4 as the index, and updates column 3. The prompt shows the style of
    ''' the first selected row only.
    ''' </summary>
    Private Sub tsStyle_Click(sender As Object, e As EventArgs) Handles tsStyle.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If

        If MsgBox("Изменить стиль печати выбранных " & grdLayout.SelectedRows.Count & " листов c" & vbCrLf & grdLayout.SelectedRows(0).Cells(3).Value & " на - " & cmbStyle.Text, vbYesNo + vbQuestion, "Редактирование стиля печати") = vbYes Then
            X = 0
            Do Until X = grdLayout.SelectedRows.Count
                ' A row left blank by Load_View has no index in column 4, so it is skipped with a
                ' request to refresh.
                If IsNumeric(grdLayout.SelectedRows(X).Cells(4).Value) = True Then
                    CadDoc.Layouts.Item(grdLayout.SelectedRows(X).Cells(4).Value).StyleSheet = cmbStyle.Text
                    grdLayout.SelectedRows(X).Cells(3).Value = cmbStyle.Text
                Else
                    acDoc.Editor.WriteMessage(vbLf & "Необходимо обновить таблицу")
                End If
                X = X + 1
            Loop
            ' EndEdit commits any edit still pending in the grid.
            grdLayout.EndEdit()
        End If
    End Sub

    ''' <summary>
    ''' Changes the style only when the current row is the active layout; any other row is ignored
    ''' without a message.
    ''' </summary>
    Private Sub btnStyle_Click(sender As Object, e As EventArgs) Handles btnStyle.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If

        If grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value = CadDoc.ActiveLayout.Name Then
            CadDoc.Layouts.Item(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(4).Value).StyleSheet = cmbStyle.Text
            grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(3).Value = cmbStyle.Text
        End If
    End Sub

    Private Sub btnFormat_Click(sender As Object, e As EventArgs) Handles btnFormat.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If
        ' ResizeFormat takes the media name exactly as shown in cmbFormat; an empty text does
        ' nothing.
        ResizeFormat(cmbFormat.Text)
    End Sub

    ''' <summary>
    ''' Changes the active layout's paper to the given media name and fits the first user viewport
    ''' to it, keeping the view's lower-left corner fixed in model space. That corner comes from the
    ''' text boxes and CadPaper; the new centre is the corner plus half of the new paper divided by
    ''' the scale.
    ''' </summary>
    Private Sub ResizeFormat(CadFormat As String)
        ' Изменяем формат листа и передоем листы на него
        If CadFormat <> "" Then ' Проверка на пустоту

            ' 1. Вычислить текущие размеры видового экрана
            Dim Coord(5)
            ' With txtX 1200, CadPaper(0) 400 and txtS 0.5, the left edge is 1200 - 400 / 2 / 0.5
            ' = 800.
            Coord(0) = txtX.Text - CadPaper(0) / 2 / txtS.Text        ' Определяем координаты текущего бокса относительно координат печати, предвартельно пересчитав их согласно масштаба, потом они умножаются обратно
            Coord(1) = txtY.Text - CadPaper(1) / 2 / txtS.Text

            ' 2. Применить новый размер бумаги
            Dim PaperWidth As Double, PaperHeight As Double
            ' The current media name is kept for the closing message. The new one is set through
            ' COM at once, outside the transaction below, and GetPaperSize then reports the new
            ' paper.
            Dim PaperUnits As Long
            ' Получить текущий формат
            Dim CurrentFormat = CadDoc.ActiveLayout.CanonicalMediaName

            ' Установкить новый формат
            CadDoc.ActiveLayout.CanonicalMediaName = CadFormat
            ' Получить данные нового размера бумаги
            CadDoc.ActiveLayout.GetPaperSize(PaperWidth, PaperHeight)

            PaperUnits = CadDoc.ActiveLayout.PaperUnits
            ' PaperUnits 0 divides both sizes by 25.4, so 210 becomes about 8.27; 1 and any other
            ' value keep them as returned.
            Select Case PaperUnits
                ' in
                Case 0
                    PaperWidth = PaperWidth / 25.4
                    PaperHeight = PaperHeight / 25.4
                ' mm
                Case 1
            End Select
            ' Устанавливаем новую рамку печати layout,не изменять - от этого поцарапается видовой экран
            Coord(2) = PaperWidth
            Coord(3) = PaperHeight

            ' Half the new paper size, in model units, is added to the left edge. With an edge of
            ' 800, paper 210 wide and scale 0.5, the centre becomes 1010.
            Coord(4) = Coord(0) + Coord(2) / 2 / txtS.Text            ' Текущий плюс пол формата печати
            Coord(5) = Coord(1) + Coord(3) / 2 / txtS.Text            ' Текущий плюс пол формата печати

            Dim MyLayoutManager As LayoutManager = LayoutManager.Current
            acCurDb = acDoc.Database ' Устанавливаем соединение с БД
            'Начинаем обработку
            Using docLock As DocumentLock = acDoc.LockDocument(), acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                ' Делаем активным лист c которого хотим брать данные для печати
                acLayout = acTrans.GetObject(MyLayoutManager.GetLayoutId(MyLayoutManager.CurrentLayout), OpenMode.ForRead)

                ' Добавляем проверку на форматы листов
                If acLayout.LayoutName <> "Model" Then ' При выборе "Model" вставлет пустое значение
                    Dim vportIds As ObjectIdCollection = acLayout.GetViewports()
                    wVP = acTrans.GetObject(vportIds(1), OpenMode.ForWrite)
                    Using wVP
                        wVP.ViewCenter = New Point2d(Coord(4), Coord(5))
                        ' Height and width equal the paper size, so the viewport fills the whole
                        ' sheet; the scale is reapplied from txtS.
                        wVP.Height = Coord(3)
                        wVP.Width = Coord(2)
                        wVP.CustomScale = txtS.Text
                    End Using

                Else
                    acDoc.Editor.WriteMessage(vbLf & "Работает только с активными листами")
                End If

                acTrans.Commit()
            End Using
            ' The command text ends with a carriage return, which acts as Enter. CadPaper still
            ' holds the former viewport size until a column 2 click reloads it.
            CadDoc.SendCommand("РЕГЕН" & vbCr)
            acDoc.Editor.WriteMessage(vbLf & "Преобразовано из формата " & CurrentFormat & " в формат " & CadFormat)

        End If
    End Sub

    ''' <summary>
    ''' Passes a fixed A4 portrait media name; the next handler passes the landscape one.
    ''' </summary>
    Private Sub Х297ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Х297ToolStripMenuItem.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If
        ResizeFormat("ISO_full_bleed_A4_(210.00_x_297.00_MM)")
    End Sub

    Private Sub Х210ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Х210ToolStripMenuItem.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If
        ResizeFormat("ISO_full_bleed_A4_(297.00_x_210.00_MM)")
    End Sub

    ''' <summary>
    ''' A column 4 index of 0 is treated as Model and refused. After a delete the grid is reloaded
    ''' because the indexes of later layouts have shifted; the reload also runs after a No.
    ''' </summary>
    Private Sub tsDelete_Click(sender As Object, e As EventArgs) Handles tsDelete.Click
        If grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(4).Value = 0 Then
            MsgBox("Модель нельзя удалять")
        Else
            If MsgBox("Вы желаете удалить лист - " & grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(1).Value, vbQuestion + vbYesNo, "Удаление листа") = vbYes Then
                CadDoc = acApp.ActiveDocument
                CadDoc.Layouts.Item(grdLayout.Rows(grdLayout.CurrentCell.RowIndex).Cells(4).Value).Delete()
                grdLayout.Rows.RemoveAt(grdLayout.CurrentCell.RowIndex)
            End If
        End If
        Load_View()
    End Sub

    ''' <summary>
    ''' Switches to model space and zooms to a window 1.1 times the first user viewport's extent,
    ''' centred on the text box values. With txtX 1000, CadPaper(0) 400 and txtS 0.5, the window
    ''' runs from 1000 - 440 = 560 to 1440.
    ''' </summary>
    Private Sub СЛистаВМодельToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles СЛистаВМодельToolStripMenuItem.Click
        CadDoc = acApp.ActiveDocument
        If CadDocName <> CadDoc.Name Then
            If MsgBox("Активный документ изменён, хотите обновить палитру?", vbQuestion + vbYesNo, "LEdit") = vbYes Then
                Load_View()
            Else
                Exit Sub
            End If
        End If


        If IsNumeric(txtAngle.Text) And CadDoc.ActiveLayout.Name <> "Model" Then
            ' Only a zero twist is zoomed, because the window is built along the model axes.
            If txtAngle.Text = 0 Then
                ' 1. Вычислить текущие размеры видового экрана
                Dim Coord(2) As Double
                Dim Coord2(2) As Double
                Coord(0) = txtX.Text - CadPaper(0) * 0.55 / txtS.Text        ' Определяем координаты текущего бокса относительно координат печати, предвартельно пересчитав их согласно масштаба, потом они умножаются обратно
                Coord(1) = txtY.Text - CadPaper(1) * 0.55 / txtS.Text
                ' ZoomWindow takes three-element point arrays, so Z is filled with 0.
                Coord(2) = 0
                Coord2(0) = txtX.Text + CadPaper(0) * 0.55 / txtS.Text
                Coord2(1) = txtY.Text + CadPaper(1) * 0.55 / txtS.Text
                Coord2(2) = 0

                CadDoc.ActiveSpace = AcActiveSpace.acModelSpace
                CadDoc.Application.ZoomWindow(Coord, Coord2)
            Else
                CadDoc.Utility.Prompt("У листов расположенных под углом изменяются координаты, Zoom не возможен.")
            End If
        End If
    End Sub


    Private Sub ПометитьВМоделиToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(tr.GetObject(doc.Database.BlockTableId, OpenMode.ForRead), BlockTable)

            For Each btrId As ObjectId In bt
                Dim btr As BlockTableRecord = DirectCast(tr.GetObject(btrId, OpenMode.ForRead), BlockTableRecord)

                For Each objId As ObjectId In btr
                    Dim ent As DBObject = tr.GetObject(objId, OpenMode.ForRead)

                    ' Проверяем, является ли объект видовым экраном
                    If TypeOf ent Is Viewport Then
                        Dim vp As Viewport = TryCast(ent, Viewport)
                        Dim leftBottom As Point2d = vp.ViewCenter - New Vector2d(vp.Width / 2, vp.Height / 2)
                        Dim rightTop As Point2d = vp.ViewCenter + New Vector2d(vp.Width / 2, vp.Height / 2)

                        ' Вычисляем центр видового экрана
                        Dim XCentr As Double = (leftBottom.X + rightTop.X) / 2
                        Dim YCentr As Double = (leftBottom.Y + rightTop.Y) / 2

                        ed.WriteMessage($"Центр видового экрана в блоке {btr.LayoutId}: X = {XCentr}, Y = {YCentr}" & vbLf)

                        ' Добавляем данные в таблицу
                        For i As Integer = 0 To grdLayout.Rows.Count - 1
                            If grdLayout.Rows(i).Cells(0).Value = btr.LayoutId.ToString Then
                                grdLayout.Rows(i).Cells(6).Value = XCentr
                                grdLayout.Rows(i).Cells(7).Value = YCentr
                                Exit For
                            End If
                        Next
                    End If
                Next
            Next

            tr.Commit()
        End Using
    End Sub


    ''' <summary>
    ''' Returns the layout's name, or an empty string when an AutoCAD runtime exception occurs.
    ''' GetObject on the id uses the top transaction of the working database, which is the one
    ''' started here.
    ''' </summary>
    Public Function GetLayoutNameFromLayoutId(layoutId As ObjectId) As String
        'Конвертировать идентификатор в имя листа
        Dim layoutName As String = ""
        Try
            Dim acDb As Database = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase

            Using tr As Transaction = acDb.TransactionManager.StartTransaction()
                Dim layoutObj As Layout = TryCast(layoutId.GetObject(OpenMode.ForRead), Layout)
                layoutName = layoutObj.LayoutName
                tr.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try

        Return layoutName
    End Function


    ''' <summary>
    ''' Adds a red, non-plotting layer of the given name when none exists, so labels placed on it
    ''' show on screen but not in plots. When the layer already exists nothing changes, and the
    ''' transaction ends at End Using without a commit.
    ''' </summary>
    Public Sub CreateLayerIfNotExists(layerName As String)
        Dim acDb As Database = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase
        Using docLock As DocumentLock = acDoc.LockDocument(), tr As Transaction = acDb.TransactionManager.StartTransaction()
            Dim layerTbl As LayerTable = TryCast(tr.GetObject(acDb.LayerTableId, OpenMode.ForWrite), LayerTable)

            If Not layerTbl.Has(layerName) Then
                Dim blockLayerRecord As New LayerTableRecord()
                blockLayerRecord.Name = layerName
                blockLayerRecord.Color = Autodesk.AutoCAD.Colors.Color.FromRgb(255, 0, 0) ' Или другой цвет на ваш выбор
                blockLayerRecord.IsPlottable = False

                layerTbl.Add(blockLayerRecord)
                tr.AddNewlyCreatedDBObject(blockLayerRecord, True)

                tr.Commit()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes each viewport row's layout name as model-space text, 5 units high, at the centre
    ''' stored in colX and colY, on a non-plotting layer created first. Each row uses its own lock
    ''' and transaction, so rows written before a failure remain.
    ''' </summary>
    Private Sub МеткаЛистаToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles МеткаЛистаToolStripMenuItem.Click
        ' Получение ссылки на текущий документ
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim layerName As String = "Lorvilio_имя листа"
        CreateLayerIfNotExists(layerName)
        ' Перебираем таблицу вьюпортов
        For row As Integer = 0 To grdVport.Rows.Count - 1

            ' Получаем координаты текста из таблицы
            Dim textPosition As Point3d = New Point3d(CDbl(grdVport(colX.Index, row).Value), CDbl(grdVport(colY.Index, row).Value), 0)

            ' Устанавливаем высоту текста
            Dim textHeight As Double = 5 ' Высота текста

            ' Добавляем текст в пространство моделей
            Using docLock As DocumentLock = acDoc.LockDocument(), tr As Transaction = doc.TransactionManager.StartTransaction()
                ' Получение блок-таблицы
                Dim bt As BlockTable = DirectCast(tr.GetObject(doc.Database.BlockTableId, OpenMode.ForRead), BlockTable)

                ' Получение записи в блок-таблице для пространства моделей (ModelSpace)
                Dim btr As BlockTableRecord = DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                ' Создание нового объекта - DBText (текст)
                Dim acText As New DBText()
                acText.Position = textPosition
                acText.Height = textHeight
                ' Rows with no layout name give empty text.
                acText.TextString = CStr(grdVport(colName.Index, row).Value) ' Текст из ячейки DataGridView
                acText.Layer = layerName

                ' Добавление текста в пространство моделей
                btr.AppendEntity(acText)
                tr.AddNewlyCreatedDBObject(acText, True)

                tr.Commit()
            End Using
        Next
        ShowAlertDialog("Возможно затенение палитры," & vbCrLf & "потяните за край и она восстановится." & vbCrLf & "Центр листа не всегда это центр модели, поэтому текст может не соответствовать")
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        PasteBlock()
    End Sub
    ''' <summary>
    ''' Only while tab 2 is shown: counts block references in model space that have attributes and
    ''' whose EffectiveName equals FBlockName, then offers count + 1 as the next number.
    ''' EffectiveName gives the defining block's name, so inserts of a dynamic block count too.
    ''' </summary>
    Private Sub PasteBlock()
        ' Получение ссылки на активный AutoCAD Application
        If TabControl1.SelectedIndex = 2 Then
            Dim acApp As AcadApplication = Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication

            ' Получение ссылки на текущий документ
            Dim activeDoc As AcadDocument = acApp.ActiveDocument

            ' Создание счетчика для подсчета количества найденных блоков
            Dim blockCount As Integer = 0

            ' Перебор блоков в текущем документе
            For Each blkRef As AcadObject In activeDoc.ModelSpace
                If blkRef.ObjectName = "AcDbBlockReference" Then
                    ' HasAttributes is reached by late binding on the object, and the cast to a
                    ' block reference follows.
                    If CObj(blkRef).HasAttributes Then
                        Dim acBlockRef As AcadBlockReference = DirectCast(blkRef, AcadBlockReference)
                        ' Проверка имени блока
                        If acBlockRef.EffectiveName = FBlockName Then
                            blockCount += 1
                        End If
                    End If
                End If
            Next
            lblCount.Text = "Количество блоков " & FBlockName & ": " & blockCount
            ' Setting txtNum raises txtPref_TextChanged, which refreshes autoNum and the sample
            ' label.
            txtNum.Text = blockCount + 1
        End If


    End Sub

    ''' <summary>
    ''' Keeps txtNum numeric and previews the next name. Non-numeric text is replaced by its Val, so
    ''' "12a" becomes 12 and "abc" becomes 0, and that assignment raises this handler again with
    ''' numeric text. With prefix "A-", number 7 and suffix "/1", the label reads "A-7/1".
    ''' </summary>
    Private Sub txtPref_TextChanged(sender As Object, e As EventArgs) Handles txtPref.TextChanged, txtNum.TextChanged, txtSuf.TextChanged
        If Not IsNumeric(txtNum.Text) Then txtNum.Text = Val(txtNum.Text)
        autoNum = txtNum.Text
        lblSampleList.Text = txtPref.Text & autoNum & txtSuf.Text
    End Sub

    ''' <summary>
    ''' Disables the palette while the user picks an insertion point, then inserts FBlockName there
    ''' if the drawing defines it. Cancelling the pick re-enables the palette and returns; otherwise
    ''' Finally commits and re-enables it, even after an error.
    ''' </summary>
    Private Sub picPasteOne_Click(sender As Object, e As EventArgs) Handles lblPasteOne.Click, picPasteOne.Click
        ' Получение ссылки на текущую базу данных чертежа
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Me.Enabled = False
        Dim selectedPoint As Point3d
        ' Запрашиваем у пользователя точку на экране
        Dim pointResult As PromptPointResult = ed.GetPoint("Укажите точку на экране: ")

        ' Проверяем, если пользователь выбрал точку
        If pointResult.Status = PromptStatus.OK Then
            selectedPoint = pointResult.Value
            ed.WriteMessage("Выбранная точка: X = " & selectedPoint.X & ", Y = " & selectedPoint.Y & ", Z = " & selectedPoint.Z & vbLf)
        Else
            Me.Enabled = True
            Exit Sub
        End If

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try

                ' Проверка на наличие блока с заданным именем
                Dim blkTable As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

                If blkTable.Has(FBlockName) Then
                    pasteDynBlock(FBlockName, selectedPoint)
                Else
                    ShowAlertDialog("Динамический блок '" & FBlockName & "' не найден в текущем чертеже")
                End If

            Catch ex As System.Exception
                ShowAlertDialog("Ошибка при проверке блока: " & ex.Message)
            Finally

                tr.Commit()
                Me.Enabled = True
            End Try

        End Using

    End Sub

    ''' <summary>
    ''' Inserts blockName into model space at PastePT with a uniform scale from txtScaleBlock, sets
    ''' its dynamic properties from cmbAtrFormat and txtAngleBlock, adds attribute references with
    ''' the palette values and then advances txtNum.
    ''' </summary>
    Private Sub pasteDynBlock(blockName As String, PastePT As Point3d)

        ' Получение ссылки на текущую базу данных чертежа
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
            ' Открываем таблицу блоков
            Dim blkTable As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)

            ' Создаем вставку блока
            Dim br As New BlockReference(PastePT, blkTable(blockName))
            ' Открываем запись блока
            Dim btr As BlockTableRecord = DirectCast(tr.GetObject(blkTable(blockName), OpenMode.ForRead), BlockTableRecord)

            ' Получаем текущее пространство
            Dim cs As BlockTableRecord = DirectCast(tr.GetObject(blkTable(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

            ' txtScaleBlock_TextChanged keeps this text numeric and non-zero, so the scale factors
            ' are never 0.
            br.ScaleFactors = New Scale3d(CDbl(txtScaleBlock.Text), CDbl(txtScaleBlock.Text), CDbl(txtScaleBlock.Text))
            ' Добавляем блок в пространство
            cs.AppendEntity(br)
            tr.AddNewlyCreatedDBObject(br, True)

            ' Dynamic properties are set only for a dynamic block and only when a format is
            ' selected.
            If br.IsDynamicBlock And cmbAtrFormat.SelectedIndex <> -1 Then
                ' Это динамический блок

                ' Получаем коллекцию свойств динамического блока
                Dim dynProperties As DynamicBlockReferencePropertyCollection = br.DynamicBlockReferencePropertyCollection

                ' Пройдем по всем свойствам и найдем те, что начинаются с "таблицы блоков"
                Dim SelectWidth As Short
                Dim SelectHeight As Short
                ' The format text is split on underscores, and parts 1 and 2 are the width and
                ' height: "A3_420_297" gives 420 and 297.
                Dim SelectFormat() = cmbAtrFormat.Text.Split(New Char() {"_"c})
                SelectWidth = SelectFormat(1)
                SelectHeight = SelectFormat(2)

                For Each dynProp As DynamicBlockReferenceProperty In dynProperties
                    ' A rejected value shows its message, and the loop goes on with the next
                    ' property.
                    Try
                        ' The lookup property takes the selected list index as a Short.
                        Dim valueShort As Short = cmbAtrFormat.SelectedIndex
                        If dynProp.PropertyName = "Таблица блоков1" Then
                            dynProp.Value = valueShort
                        End If
                        If dynProp.PropertyName = "Ширина" Then
                            dynProp.Value = SelectWidth
                        End If
                        If dynProp.PropertyName = "Высота" Then
                            dynProp.Value = SelectHeight
                        End If
                        If dynProp.PropertyName = "Угол1" Then
                            ' Degrees become radians with the sign reversed, so 90 gives about
                            ' -1.5708.
                            dynProp.Value = -CDbl(txtAngleBlock.Text) * Math.PI / 180
                        End If

                    Catch ex As System.Exception
                        MsgBox(ex.Message)
                    End Try
                Next
            End If

            ' Each attribute definition that is not constant becomes a reference placed by the
            ' block transform. Tags "Имя", "УГОЛ" and "DATA" get the palette values, other tags
            ' keep their defaults, and afterwards txtNum grows by one, so 7 becomes 8.
            If br IsNot Nothing Then
                ' Вставляем атрибуты с присвоением значений
                For Each id As ObjectId In btr
                    Dim dbObj As DBObject = tr.GetObject(id, OpenMode.ForRead)
                    Dim attDef As AttributeDefinition = TryCast(dbObj, AttributeDefinition)
                    If attDef IsNot Nothing Then
                        If Not attDef.Constant Then
                            Dim attRef As New AttributeReference()
                            attRef.SetAttributeFromBlock(attDef, br.BlockTransform)


                            If attRef.Tag = "Имя" Then attRef.TextString = txtPref.Text & txtNum.Text & txtSuf.Text
                            If attRef.Tag = "УГОЛ" Then attRef.TextString = txtAngleBlock.Text
                            ' "A3_420_297" is written as "A3x420x297".
                            If attRef.Tag = "DATA" Then attRef.TextString = Replace(cmbAtrFormat.Text, "_", "x")

                            br.AttributeCollection.AppendAttribute(attRef)
                            tr.AddNewlyCreatedDBObject(attRef, True)

                        End If
                    End If
                Next
                ' Автоинкремент
                txtNum.Text = CDbl(txtNum.Text) + 1
            End If

            br.DowngradeOpen()
            tr.Commit()

            ' UpdateScreen refreshes the display so the new insert appears.
            doc.Editor.UpdateScreen()
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the scale numeric and non-zero: "abc" becomes 0 through Val, and the nested change
    ''' event then turns 0 into 1.
    ''' </summary>
    Private Sub txtScaleBlock_TextChanged(sender As Object, e As EventArgs) Handles txtScaleBlock.TextChanged
        If Not IsNumeric(txtScaleBlock.Text) Then txtScaleBlock.Text = Val(txtScaleBlock.Text)
        If CDbl(txtScaleBlock.Text) = 0 Then txtScaleBlock.Text = 1
    End Sub

    ''' <summary>
    ''' Keeps the angle numeric through Val; 0 is allowed here.
    ''' </summary>
    Private Sub txtAngleBlock_TextChanged(sender As Object, e As EventArgs) Handles txtAngleBlock.TextChanged
        If Not IsNumeric(txtAngleBlock.Text) Then txtAngleBlock.Text = Val(txtAngleBlock.Text)
    End Sub


    ''' <summary>
    ''' Reads any chosen file into a database that is not shown in the editor, reports its format
    ''' version and, on request, saves a copy in the 2010 format beside it.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' Создание OpenFileDialog
        Dim openFileDlg As New OpenFileDialog()

        ' Отображение диалога выбора файла
        If openFileDlg.ShowDialog(Me) = DialogResult.OK Then
            ' Получаем путь к выбранному файлу
            Dim dwgPath As String = openFileDlg.FileName

            ' Открытие файла чертежа
            Try
                ' The file is opened for read and write without sharing, so others cannot open it
                ' until End Using disposes the database.
                Using dwgDatabase As New Database(False, True)
                    dwgDatabase.ReadDwgFile(dwgPath, FileOpenMode.OpenForReadAndWriteNoShare, True, "")

                    ' Проверка версии файла
                    Dim fileVersion As DwgVersion = dwgDatabase.OriginalFileVersion
                    ' Versions other than the five listed show the raw enum value.
                    Select Case fileVersion
                        Case DwgVersion.AC1015
                            ShowAlertDialog("Версия чертежа: AutoCAD 2000" & vbCrLf & dwgPath)
                        Case DwgVersion.AC1018
                            ShowAlertDialog("Версия чертежа: AutoCAD 2004" & vbCrLf & dwgPath)
                        Case DwgVersion.AC1021
                            ShowAlertDialog("Версия чертежа: AutoCAD 2007" & vbCrLf & dwgPath)
                        Case DwgVersion.AC1024
                            ShowAlertDialog("Версия чертежа: AutoCAD 2010" & vbCrLf & dwgPath)
                        Case DwgVersion.AC1032
                            ShowAlertDialog("Версия чертежа: AutoCAD 2018" & vbCrLf & dwgPath)
                        Case Else
                            ShowAlertDialog($"Неизвестная версия: {fileVersion}" & vbCrLf & dwgPath)
                    End Select

                    ' Проверка, нужно ли пересохранять в версию 2010
                    If MsgBox("Сохранить в 2010?", vbQuestion + vbYesNo) = vbYes Then

                        ' Пересохраняем файл в версию 2010
                        Try
                            ' "plan.dwg" is saved beside the original as "plan-2010.dwg", "PLAN.DWG" as "PLAN-2010.dwg".
                            Dim newFilePath As String = Replace(dwgPath, ".dwg", "-2010.dwg", , , CompareMethod.Text)
                            dwgDatabase.SaveAs(newFilePath, DwgVersion.AC1024)
                            ShowAlertDialog("Чертеж успешно пересохранен в AutoCAD 2010.")
                        Catch ex As System.Exception
                            ShowAlertDialog("Ошибка при пересохранении чертежа: " & ex.Message)
                        End Try
                    End If
                End Using
            Catch ex As System.Exception
                ShowAlertDialog("Ошибка при открытии чертежа: " & ex.Message)
            End Try
        End If
    End Sub
End Class
