' Copies and imports layouts, reads and inserts blocks, and reads and writes dynamic block
' properties in the active AutoCAD drawing, feeding results into WinForms DataGridView tables.
' Every routine resolves the active document on each call and opens its own transaction. Routines
' that write take a DocumentLock first, because they can run from a form rather than a command.
' ListSelectedBlockNames fills a grid with seventeen columns per block, and InsertBlocksFromGrid
' reads that same column order back. As a result, a selection can be captured relative to one base
' point and placed again around another point and angle. Dynamic properties are matched by their
' exact Russian names, such as "Наименование" or "Масса".
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Module CadModul
    ''' <summary>
    ''' Creates layout NewName as a copy of layout OldName, including its page setup and every
    ''' object in its paper-space block. When PrintSub is False, it also adds a row to table for the
    ''' new layout. When chek is True, it makes the new layout current.
    ''' </summary>
    Sub Copylayout(ByVal OldName As String, ByVal NewName As String, ByVal table As DataGridView, ByVal chek As Boolean, ByVal PrintSub As Boolean)
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim layouts As DBDictionary = CType(tr.GetObject(db.LayoutDictionaryId, OpenMode.ForRead), DBDictionary)
            ' A duplicate name only writes a message and leaves the drawing and table untouched.
            ' This read-only check runs before the document lock is taken.
            If layouts.Contains(NewName) Then
                doc.Editor.WriteMessage(vbLf & "Лист " & NewName & " уже есть в чертеже. ")
                tr.Commit()
                Exit Sub
            End If
            tr.Commit()
        End Using
        ' The lock covers both CreateLayout and the write transaction, since both change the
        ' database.
        Using docLock As DocumentLock = doc.LockDocument()
            Dim lm As LayoutManager = LayoutManager.Current
            ' CreateLayout adds an empty layout and its paper-space block record. The settings and
            ' contents are filled in below within the transaction.
            Dim newLayoutId = lm.CreateLayout(NewName)
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                ' Получаем и открываем копируемый лист
                Dim newLayout As Layout = CType(tr.GetObject(newLayoutId,
                                                             OpenMode.ForWrite), Layout)

                Dim idOrigLayout As ObjectId = lm.GetLayoutId(OldName)
                Dim origLayout As Layout = CType(tr.GetObject(idOrigLayout,
                                                              OpenMode.ForRead), Layout)
                ' CopyFrom copies the layout's plot and page settings, not its entities. Those are
                ' cloned separately further down.
                newLayout.CopyFrom(origLayout)
                ' Setting TabOrder to LayoutCount puts the new tab after every existing one, since
                ' LayoutCount already includes the new layout.
                newLayout.TabOrder = lm.LayoutCount

                Dim origBlockRecord As BlockTableRecord = tr.GetObject(origLayout.BlockTableRecordId,
                                                              OpenMode.ForRead)

                ' Every object ID in the source paper-space block is collected, so the whole sheet
                ' content is cloned in one call.
                Dim ids As New ObjectIdCollection()
                For Each objId As ObjectId In origBlockRecord
                    ids.Add(objId)
                Next

                Dim map As New IdMapping()
                ' DeepCloneObjects runs inside the same database. The IdMapping keeps references
                ' between the cloned objects pointing at their copies rather than the originals.
                db.DeepCloneObjects(ids,
                newLayout.BlockTableRecordId,
                map, False)
                ' The grid row is written before Commit. Column 1 holds the layout name, and
                ' column 2 holds the fixed label "Клик".
                If PrintSub = False Then
                    table.Rows.Add()
                    ' Str puts a leading space before positive numbers, so the third row's header
                    ' reads " 3".
                    table.Rows(table.RowCount - 1).HeaderCell.Value = Str(table.RowCount)
                    table.Rows(table.RowCount - 1).Cells(1).Value = NewName
                    table.Rows(table.RowCount - 1).Cells(2).Value = "Клик"
                End If
                ' The layout can only be switched by name because CreateLayout already registered
                ' it in the layout dictionary.
                If chek = True Then
                    lm.CurrentLayout = NewName
                End If
                ' Selecting the new row's name cell scrolls the grid to the layout just added.
                If PrintSub = False Then table.CurrentCell = table.Rows(table.RowCount - 1).Cells(1)
                tr.Commit()
            End Using
            ' The regen runs after Commit so the display shows the committed copy.
            doc.Editor.Regen()
        End Using
    End Sub
    ''' <summary>
    ''' Copies layout layoutName with its paper space entities from drawing file drawingPath into
    ''' the active drawing. If the file has no such layout, a message is written and nothing changes.
    ''' </summary>
    Sub ImportLayout(ByVal drawingPath As String, ByVal layoutName As String)
        ' Импортирует указанный лист из чертежа drawingPath
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        ' Считываем чертеж во временную базу
        Using acDbC As New Database(False, True)
            ' The side database is built without a default drawing and without a document.
            ' ReadDwgFile opens the file shared for reading, so the source file is never changed.
            acDbC.ReadDwgFile(drawingPath, FileOpenMode.OpenForReadAndAllShare, True, "")

            ' Шаблоны листов специального формата чертежа, который собираемся импортировать
            Using cpTr As Transaction = acDbC.TransactionManager.StartTransaction()
                ' This dictionary is read through cpTr. The GetObject calls on source IDs below
                ' also use the side database's top transaction, which is cpTr.
                Dim cpLayoutDict As DBDictionary = CType(cpTr.GetObject(acDbC.LayoutDictionaryId, OpenMode.ForRead), DBDictionary)

                ' Если лист с указанным именем находится в чертеже...
                If cpLayoutDict.Contains(layoutName) Then
                    Dim cpLayout As Layout = cpLayoutDict.GetAt(layoutName).GetObject(OpenMode.ForRead)
                    Dim cpBlockRecord As BlockTableRecord = cpTr.GetObject(cpLayout.BlockTableRecordId,
                           OpenMode.ForRead)
                    ' The IDs here belong to the side database. They are later passed to
                    ' WblockCloneObjects, which copies between databases.
                    Dim ids As New ObjectIdCollection()
                    For Each oid As ObjectId In cpBlockRecord
                        ids.Add(oid)

                    Next
                    ' Начинаем транзакцию
                    ' The lock is taken before the block table and layout dictionary are opened
                    ' for write.
                    Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
                        ' Открываем таблицу блоков и записываем его в транзакцию
                        Dim bt As BlockTable =
          CType(tr.GetObject(db.BlockTableId,
                             OpenMode.ForWrite), BlockTable)
                        ' Создаем запись таблицы для вставки в неё пространства листа
                        ' и записываем его в транзакцию
                        Using btr As BlockTableRecord =
            New BlockTableRecord()
                            ' The number comes from the active drawing's layout count, past its own
                            ' paper spaces; three entries in its dictionary give "*Paper_Space2".
                            btr.Name = "*Paper_Space" & CStr(CType(tr.GetObject(db.LayoutDictionaryId, OpenMode.ForRead), DBDictionary).Count - 1)
                            ' The new paper-space record must be added to the block table and the
                            ' transaction before it has a valid ObjectId to clone into.
                            bt.Add(btr)
                            ' The following WblockCloneObjects call copies the source entities
                            ' into the new record. DuplicateRecordCloning.Ignore keeps the active
                            ' drawing's own symbol-table records, such as a same-named layer,
                            ' rather than replacing them with the source's.
                            tr.AddNewlyCreatedDBObject(btr, True)
                            ' Вставляем новую запись блока в словарь блоков
                            ' Копируем страничные объекты в новое пространство, связанное с новой записью
                            acDbC.WblockCloneObjects(ids,
                                                      btr.ObjectId,
                                                      New IdMapping(),
                                                      DuplicateRecordCloning.Ignore, False)

                            ' Открываем словарь макетов и записываем его в транзакцию
                            Dim layoutDict As DBDictionary = CType(tr.GetObject(db.LayoutDictionaryId, OpenMode.ForWrite), DBDictionary)

                            ' The new Layout is linked to the paper-space record created above.
                            ' AddToLayoutDictionary ties the name, dictionary entry and block
                            ' record together before it joins the transaction.
                            Using newLayout As New Layout()
                                ' Добавляем новый лист в словарь макетов, сохраняем параметры
                                newLayout.LayoutName = layoutName
                                newLayout.AddToLayoutDictionary(db, btr.ObjectId)
                                tr.AddNewlyCreatedDBObject(newLayout, True)
                                ' CopyFrom runs after the layout is database-resident and takes
                                ' the source layout's plot settings. As a result, PlotSettingsName
                                ' can point at a named page setup from the source file.
                                newLayout.CopyFrom(cpLayout)
                                ' Копируем параметры настройки, если они заданы и еще не загружены
                                ' (чтобы не пытаться клонировать стандартные параметры)
                                Dim plotSettingsDict As DBDictionary = CType(tr.GetObject(db.PlotSettingsDictionaryId, OpenMode.ForRead), DBDictionary)
                                ' An empty PlotSettingsName means no named page setup is
                                ' referenced, so nothing more is copied. An existing name in the
                                ' active drawing is reused as it is.
                                If newLayout.PlotSettingsName <> "" Then
                                    If Not plotSettingsDict.Contains(newLayout.PlotSettingsName) Then
                                        ' The plot settings dictionary is opened for write within
                                        ' this transaction before the new entry is added to it.
                                        tr.GetObject(db.PlotSettingsDictionaryId, OpenMode.ForWrite)
                                        ' The new PlotSettings takes the layout's ModelType, so it
                                        ' matches a paper-space layout.
                                        Using newPS As New PlotSettings(newLayout.ModelType)
                                            newPS.PlotSettingsName = newLayout.PlotSettingsName
                                            newPS.AddToPlotSettingsDictionary(db)
                                            tr.AddNewlyCreatedDBObject(newPS, True)
                                            ' Копируем параметры настройки из источника
                                            Dim cpPlotSettingsDict As DBDictionary = CType(cpTr.GetObject(acDbC.PlotSettingsDictionaryId, OpenMode.ForRead), DBDictionary)

                                            ' The named page setup is read from the source's plot
                                            ' settings dictionary through cpTr, then copied field
                                            ' by field into newPS.
                                            Dim cpPS As PlotSettings =
                                               cpPlotSettingsDict.GetAt(newLayout.PlotSettingsName).GetObject(OpenMode.ForRead)
                                            newPS.CopyFrom(cpPS)


                                        End Using
                                    End If
                                End If
                            End Using
                        End Using
                        doc.Editor.Regen()
                        ' The commit makes the block record, layout and page setup in the active
                        ' drawing permanent all at once. Any exception before this point drops all
                        ' three.
                        tr.Commit()
                    End Using
                Else
                    ' Reached only when the source file has no layout with that name.
                    doc.Editor.WriteMessage(vbLf & "Лист '" & layoutName & "' не может быть экспортирован из файла '" & drawingPath & "'.")
                End If
                ' The side database was only read, so its transaction is aborted. The database is
                ' disposed when the outer Using ends.
                cpTr.Abort()
            End Using
        ' Закрываем временную базу
        End Using
    End Sub
    ''' <summary>
    ''' Returns True when the active drawing has no layout named LayName, and False when it does.
    ''' </summary>
    Function UnicLayout(ByVal LayName As String) As Boolean
        Dim unique As Boolean = True
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim layouts As DBDictionary = CType(tr.GetObject(db.LayoutDictionaryId, OpenMode.ForRead), DBDictionary)
            If layouts.Contains(LayName) Then
                unique = False
            End If
            ' Nothing is written, so aborting leaves the drawing as it was.
            tr.Abort()
        End Using
        UnicLayout = unique
    End Function

    ''' <summary>
    ''' Returns the names of all layers in the active drawing, sorted alphabetically.
    ''' </summary>
    Function GetLayerList() As List(Of String)
        Dim layerList As New List(Of String)()
        Try
            Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim db As Database = doc.Database
            Dim ed As Editor = doc.Editor

            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim lt As LayerTable = DirectCast(tr.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)
                For Each layerId As ObjectId In lt
                    Dim ltr As LayerTableRecord = DirectCast(tr.GetObject(layerId, OpenMode.ForRead), LayerTableRecord)
                    layerList.Add(ltr.Name)
                Next
                tr.Commit()
            End Using
            ' The sort only runs if the whole read succeeded. If an AutoCAD exception occurs
            ' partway, the names gathered so far come back unsorted.
            layerList.Sort()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Errors are reported on the command line instead of being rethrown, so callers always
            ' receive a list, possibly empty.
            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage("Ошибка: " & ex.Message)
        End Try

        Return layerList
    End Function
    ''' <summary>
    ''' Returns the names of block definitions that are dynamic blocks, in block-table order and
    ''' unsorted. If an AutoCAD exception occurs, the names found so far are returned.
    ''' </summary>
    Function GetDynamicBlocks() As List(Of String)
        Dim dynamicBlocks As New List(Of String)()
        Try
            Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim db As Database = doc.Database
            Dim ed As Editor = doc.Editor
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim blockTable As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                For Each blockId As ObjectId In blockTable
                    Dim blockDef As BlockTableRecord = DirectCast(tr.GetObject(blockId, OpenMode.ForRead), BlockTableRecord)
                    ' Only the definitions are checked, not their references, so an unused dynamic
                    ' block is still listed.
                    If blockDef.IsDynamicBlock Then
                        dynamicBlocks.Add(blockDef.Name)
                    End If
                Next
                tr.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage("Ошибка: " & ex.Message)
        End Try

        Return dynamicBlocks
    End Function


    ''' <summary>
    ''' Repeatedly inserts blockName into model space at a picked point, with uniform scale, the
    ''' given layer and dynamic properties taken from data. Each copy is then rotated by a picked
    ''' angle. The loop ends when a prompt is cancelled or the block is missing.
    ''' </summary>
    Sub InsertAndRotateBlock(ByVal blockName As String, ByVal scale As Double, ByVal layer As String, ByVal data As List(Of String))
        ' Each pass places one block and commits it in its own transaction. Cancelling the angle
        ' prompt therefore keeps the block already inserted, unrotated.
        Do
            Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim db As Database = doc.Database
            Dim ed As Editor = doc.Editor

            Dim ppo As New PromptPointOptions(vbLf & "Укажите точку вставки: ")
            Dim ppr As PromptPointResult = ed.GetPoint(ppo)

            ' Cancelling the point prompt ends the whole routine, and no lock or transaction is
            ' open at this point.
            If ppr.Status <> PromptStatus.OK Then Exit Sub
            Dim insertionPoint As Point3d = ppr.Value

            ' Вставляем блок
            Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
                Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

                ' On a missing block, Exit Do leaves the loop while inside the Using. The
                ' transaction is disposed without Commit, so nothing from this pass stays in the
                ' drawing.
                If Not bt.Has(blockName) Then
                    ed.WriteMessage(vbLf & String.Format("Блок {0} не найден.", blockName))
                    Exit Do
                End If

                ' Blocks from here always go to model space.
                Dim modelSpace As BlockTableRecord = DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                ' The reference is appended to model space before AddNewlyCreatedDBObject, and
                ' only after that its dynamic properties are read.
                Dim br As New BlockReference(insertionPoint, bt(blockName))
                br.SetDatabaseDefaults()
                modelSpace.AppendEntity(br)
                ' One value drives X, Y and Z, so a scale of 2 gives Scale3d(2, 2, 2).
                br.ScaleFactors = New Scale3d(scale, scale, scale) ' Масштабируем блок
                br.Layer = layer
                tr.AddNewlyCreatedDBObject(br, True)

                ' Обработка обновляет геометрию
                Dim props As DynamicBlockReferencePropertyCollection = br.DynamicBlockReferencePropertyCollection
                ' Each property's current value is printed before any assignment. data is
                ' positional, and a name present in the block needs its index in data. For
                ' example, "Примечание" reads data(6), so data then needs at least seven items.
                For Each prop As DynamicBlockReferenceProperty In props
                    ed.WriteMessage(String.Format("Параметр: {0}, Значение: {1}", prop.PropertyName, prop.Value) & vbCrLf)
                    If prop.PropertyName = "Наименование" Then prop.Value = data.Item(0)
                    If prop.PropertyName = "Обозначение" Then prop.Value = data.Item(1)
                    If prop.PropertyName = "Масса" Then prop.Value = data.Item(2)
                    If prop.PropertyName = "Единица_измерения" Then prop.Value = data.Item(3)
                    If prop.PropertyName = "Диаметр" Then prop.Value = data.Item(4)
                    If prop.PropertyName = "Тип" Then prop.Value = data.Item(5)
                    If prop.PropertyName = "Примечание" Then prop.Value = data.Item(6)
                Next

                ' Обновляем блок
                br.RecordGraphicsModified(True)
                ' The block must be committed before the angle prompt, so the rubber-band preview
                ' and the next transaction can see it.
                tr.Commit()
            End Using

            ' Угол вращения
            Dim promptAngleOptions As New PromptAngleOptions(vbLf & "Укажите угол вращения: ") With {
                .BasePoint = insertionPoint,
                .UseBasePoint = True
                }
            ' The angle prompt is anchored at the insertion point. The returned value is in
            ' radians and becomes the absolute Rotation, not an increment.
            Dim promptAngleResult As PromptDoubleResult = ed.GetAngle(promptAngleOptions)

            If promptAngleResult.Status <> PromptStatus.OK Then Exit Sub

            Dim rotationAngle As Double = promptAngleResult.Value

            ' Получаем только что вставленный блок и меняем его угол
            Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
                Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                Dim btr As BlockTableRecord = DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                Dim blockReference As BlockReference = Nothing
                ' The loop keeps the last BlockReference met while iterating model space. The
                ' freshly appended reference is expected to be that last one.
                For Each objId As ObjectId In btr
                    Dim entity As DBObject = tr.GetObject(objId, OpenMode.ForRead)
                    If TypeOf entity Is BlockReference Then
                        blockReference = CType(entity, BlockReference)
                    End If

                Next

                ' If model space holds no block reference at all, the commit changes nothing.
                If blockReference IsNot Nothing Then
                    blockReference.UpgradeOpen()
                    blockReference.Rotation = rotationAngle
                End If

                tr.Commit()
            End Using
        Loop
    End Sub
    ''' <summary>
    ''' Lets the user select objects and a base point, then fills table with one row per selected
    ''' block reference. Each row holds the block name, position relative to the base point, scale,
    ''' rotation, layer and named dynamic properties. Other selected entity types are skipped.
    ''' </summary>
    Sub ListSelectedBlockNames(ByVal table As DataGridView)
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database

        Try
            ' Запросить выбор объектов у пользователя
            Dim promptSelectionOptions As New PromptSelectionOptions()
            promptSelectionOptions.MessageForAdding = vbLf & "Выберите объекты: "
            Dim promptSelectionResult As PromptSelectionResult = ed.GetSelection(promptSelectionOptions)

            ' Cancelling either prompt returns before the grid is cleared, so its previous rows
            ' are kept.
            If promptSelectionResult.Status <> PromptStatus.OK Then
                ed.WriteMessage(vbLf & "Выбор отменён.")
                Return
            End If

            ' Запросить выбор базовой точки у пользователя
            Dim promptPointOptions As New PromptPointOptions(vbLf & "Укажите базовую точку: ")
            Dim promptPointResult As PromptPointResult = ed.GetPoint(promptPointOptions)
            If promptPointResult.Status <> PromptStatus.OK Then
                ed.WriteMessage(vbLf & "Базовая точка не выбрана.")
                Return
            End If
            Dim basePoint As Point3d = promptPointResult.Value

            ' The grid is emptied only once both inputs are valid, and rows are then added in
            ' selection order.
            table.Rows.Clear()
            ' Проходить по выбранным объектам
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                ed.WriteMessage(vbLf)
                ' The transaction only reads, and no lock is taken because nothing is written.
                For Each objId As ObjectId In promptSelectionResult.Value.GetObjectIds()
                    Dim entity As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)
                    If TypeOf entity Is BlockReference Then
                        Dim blockReference As BlockReference = DirectCast(entity, BlockReference)
                        Dim blockTableRecordId As ObjectId
                        ' For a dynamic block, the effective name comes from the dynamic
                        ' definition. The anonymous record a modified instance points to would
                        ' give a "*U" name instead.
                        If blockReference.DynamicBlockTableRecord.IsValid Then
                            blockTableRecordId = blockReference.DynamicBlockTableRecord
                        Else
                            blockTableRecordId = blockReference.BlockTableRecord
                        End If
                        Dim blockTableRecord As BlockTableRecord = DirectCast(tr.GetObject(blockTableRecordId, OpenMode.ForRead), BlockTableRecord)
                        Dim blockName As String = blockTableRecord.Name
                        ' Получить координаты точки вставки
                        Dim position As Point3d = blockReference.Position

                        Dim layer As String = blockReference.Layer
                        'величина vc равна координатам точки вставки анализируемого блока минус координатам базовой точки
                        Dim vc As Vector3d = position - basePoint
                        'ищем аттрибуты
                        Dim properties As DynamicBlockReferencePropertyCollection = blockReference.DynamicBlockReferencePropertyCollection
                        Dim name As String = ""
                        Dim obozn As String = ""
                        Dim massa As String = ""
                        Dim edizm As String = ""
                        Dim diametr As String = ""
                        Dim vr_type As String = ""
                        Dim vidimost As String = ""
                        ' Ugol and Dlina start as "0" through implicit conversion. A block without
                        ' "Угол1" therefore yields 0 degrees, not an empty cell.
                        Dim Ugol As String = 0
                        Dim Dlina As String = 0
                        Dim Mirror As String = ""
                        ' Properties not present in the block leave their variables at these
                        ' defaults, empty strings for most of them.
                        For Each prop As DynamicBlockReferenceProperty In properties
                            If prop.PropertyName = "Наименование" Then name = prop.Value.ToString()
                            If prop.PropertyName = "Обозначение" Then obozn = prop.Value.ToString()
                            If prop.PropertyName = "Масса" Then massa = prop.Value.ToString()
                            If prop.PropertyName = "Единица_измерения" Then edizm = prop.Value.ToString()
                            If prop.PropertyName = "Диаметр" Then diametr = prop.Value.ToString()
                            If prop.PropertyName = "Тип" Then vr_type = prop.Value.ToString()
                            If prop.PropertyName = "Видимость" Then vidimost = prop.Value.ToString()
                            If prop.PropertyName = "Угол1" Then Ugol = prop.Value.ToString()
                            If prop.PropertyName = "Длина" Then Dlina = prop.Value.ToString()
                            If prop.PropertyName = "Зеркало" Then Mirror = prop.Value.ToString()
                        Next
                        ' Seventeen columns in fixed order, which InsertBlocksFromGrid reads by
                        ' index. Only ScaleFactors.X is stored, so non-uniform scale is lost. Both
                        ' rotations are converted to degrees, so an "Угол1" value of 1.5708
                        ' becomes about 90.
                        table.Rows.Add(blockName, vc.X, vc.Y, vc.Z, blockReference.ScaleFactors.X, blockReference.Rotation * 180 / Math.PI, Ugol * 180 / Math.PI, layer, name, obozn, massa, edizm, diametr, vr_type, vidimost, Dlina, Mirror)
                    End If
                Next
                tr.Commit()
            End Using

        Catch ex As System.Exception
            ed.WriteMessage(vbLf & "Ошибка: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Places every grid row as a block reference in the current space. Each offset is rotated
    ''' about a picked base point by the angle to a second picked point, in the column layout that
    ''' ListSelectedBlockNames writes.
    ''' </summary>
    Sub InsertBlocksFromGrid(ByVal table As DataGridView)

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Запрашиваем у пользователя точку вставки блока
        Dim pointOptions As New PromptPointOptions(vbLf & "Укажите базовую точку вставки: ")
        Dim pointResult As PromptPointResult = ed.GetPoint(pointOptions)

        ' Проверяем, успешно ли пользователь указал точку
        If pointResult.Status <> PromptStatus.OK Then Exit Sub

        Dim basePt As Point3d = pointResult.Value

        Dim pprO As New PromptPointOptions(vbLf & "Укажите вторую точку для задания угла:")

        pprO.BasePoint = basePt
        pprO.UseBasePoint = True
        Dim secondPtRes As PromptPointResult = ed.GetPoint(pprO)

        If secondPtRes.Status <> PromptStatus.OK Then
            Return
        End If
        ' Получаем угол поворота
        Dim plane As New Plane(Point3d.Origin, Vector3d.ZAxis)
        ' AngleOnPlane on the world XY plane gives the direction from base to second point. A
        ' second point straight above the base gives π/2.
        Dim angle As Double = basePt.GetVectorTo(secondPtRes.Value).AngleOnPlane(plane)

        ' Вставляем блок
        Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
            ' Blocks go to the current space, model or paper, unlike InsertAndRotateBlock, which
            ' always uses model space.
            Dim btr As BlockTableRecord = DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

            ' Проходим по строкам таблицы
            For Each row As DataGridViewRow In table.Rows
                ' Only AutoCAD runtime exceptions are caught per row. A FormatException from
                ' Convert or a Nothing in cell 0 leaves the loop, and the transaction is then
                ' disposed without Commit, so no row from this run is kept.
                Try
                    ' This skips the grid's blank entry row for new input.
                    If row.IsNewRow Then Continue For
                    ' Получаем данные из строки таблицы
                    Dim blockName As String = row.Cells(0).Value.ToString()
                    Dim relativeX As Double = Convert.ToDouble(row.Cells(1).Value)
                    Dim relativeY As Double = Convert.ToDouble(row.Cells(2).Value)
                    Dim relativeZ As Double = Convert.ToDouble(row.Cells(3).Value)
                    Dim scaleX As Double = Convert.ToDouble(row.Cells(4).Value)
                    ' Column 4 alone sets all three scale factors, matching the single X scale
                    ' stored by ListSelectedBlockNames.
                    Dim scaleY As Double = Convert.ToDouble(row.Cells(4).Value)
                    Dim scaleZ As Double = Convert.ToDouble(row.Cells(4).Value)
                    ' The block's own rotation (column 5) and "Угол1" (column 6), both in degrees,
                    ' are added before conversion. For example, 30 and 0 give 30°.
                    Dim rotate As Double = Convert.ToDouble(row.Cells(5).Value) + Convert.ToDouble(row.Cells(6).Value)
                    ' Угол поворота блока в радианах
                    ' Рассчитываем фактическую точку вставки с учетом поворота
                    Dim rotatRad As Double = rotate * (Math.PI / 180)
                    Dim relativePos As New Vector3d(relativeX, relativeY, relativeZ)
                    ' The stored offset is turned about Z by the picked angle. With an offset of
                    ' (10, 0, 0) and an angle of π/2, the block lands at basePt + (0, 10, 0).
                    Dim actualPos As Point3d = basePt.Add(relativePos.RotateBy(angle, Vector3d.ZAxis))

                    If Not bt.Has(blockName) Then
                        ed.WriteMessage(vbLf & "Блок """ & blockName & """ не найден.")
                        Continue For
                    End If

                    Dim br As New BlockReference(actualPos, bt(blockName))
                    br.ScaleFactors = New Scale3d(scaleX, scaleY, scaleZ)
                    ' The picked angle adds to the row's rotation. In the example above, the
                    ' result is π/2 + π/6 radians.
                    br.Rotation = angle + rotatRad ' Устанавливаем угол поворота
                    btr.AppendEntity(br)
                    tr.AddNewlyCreatedDBObject(br, True)
                    ' The layer is assigned from the cell object after the reference is in the
                    ' database.
                    br.Layer = row.Cells(7).Value
                    ' Обрабатываем обновляем геометрию
                    Dim props As DynamicBlockReferencePropertyCollection = br.DynamicBlockReferencePropertyCollection
                    For Each prop As DynamicBlockReferenceProperty In props
                        ed.WriteMessage($"Параметр: {prop.PropertyName}, Значение: {prop.Value}" & vbCrLf)
                        If prop.PropertyName = "Наименование" Then prop.Value = row.Cells(8).Value
                        If prop.PropertyName = "Обозначение" Then prop.Value = row.Cells(9).Value
                        If prop.PropertyName = "Масса" Then prop.Value = row.Cells(10).Value
                        If prop.PropertyName = "Единица_измерения" Then prop.Value = row.Cells(11).Value
                        ' Only "Диаметр" is forced to a string. The other text properties receive
                        ' the cell object as it is.
                        If prop.PropertyName = "Диаметр" Then prop.Value = row.Cells(12).Value.ToString()
                        If prop.PropertyName = "Тип" Then prop.Value = row.Cells(13).Value
                        If prop.PropertyName = "Видимость" Then prop.Value = row.Cells(14).Value
                        If prop.PropertyName = "Длина" Then
                            ' A Nothing cell gives a Nothing string, which TryParse rejects. The
                            ' length then stays at the block's value, and a message box names the
                            ' block.
                            Dim DlValue As String = row.Cells(15).Value?.ToString()
                            Dim dlina As Double
                            If Double.TryParse(DlValue, dlina) Then
                                prop.Value = dlina ' Присваиваем число значение свойству "Длина"
                            Else
                                MsgBox($"Недопустимое значение параметра длина для элемента {blockName}.")
                            End If
                        End If

                        If prop.PropertyName = "Зеркало" Then
                            Dim MtValue As Object = row.Cells(16).Value
                            ' Any numeric value other than zero becomes 1S, so "2" or "-1" both
                            ' set "Зеркало" to 1. A non-numeric value leaves it unchanged.
                            If MtValue IsNot Nothing AndAlso IsNumeric(MtValue) Then
                                Dim mirror As Short = If(Convert.ToInt32(MtValue) = 0, 0S, 1S)
                                prop.Value = mirror ' Присваиваем короткое число свойству "Зеркало"
                            Else
                                MsgBox("Недопустимое значение для параметра 'Зеркало'")
                            End If
                        End If
                    Next

                    ' Обновляем блок
                    br.RecordGraphicsModified(True)

                Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    MsgBox(ex.Message)
                End Try

            Next

            ' Завершаем транзакцию
            tr.Commit()
        End Using

    End Sub
    ''' <summary>
    ''' Returns a six-slot string array of selected dynamic properties of the block reference oid.
    ''' Slot 0 holds "Тип", 1 "Наименование", 2 "Обозначение", 3 "Единица_измерения" and 4 "Масса".
    ''' </summary>
    Function BlockAtr(ByVal oid As ObjectId)
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database
        ' Dim data(5) gives indices 0 to 5. Slot 5 is never filled, and absent properties leave
        ' their slots as Nothing.
        Dim data(5) As String
        Try
            ' Начинаем транзакцию
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                ' Получаем объект блока
                Dim entity As Entity = TryCast(tr.GetObject(oid, OpenMode.ForRead), Entity)

                ' Проверяем, является ли объект блоком
                If TypeOf entity Is BlockReference Then
                    Dim blockReference As BlockReference = DirectCast(entity, BlockReference)
                    Dim blockTableRecordId As ObjectId
                    If blockReference.DynamicBlockTableRecord.IsValid Then
                        blockTableRecordId = blockReference.DynamicBlockTableRecord
                    Else
                        blockTableRecordId = blockReference.BlockTableRecord
                    End If
                    Dim blockTableRecord As BlockTableRecord = DirectCast(tr.GetObject(blockTableRecordId, OpenMode.ForRead), BlockTableRecord)
                    Dim blockName As String = blockTableRecord.Name

                    ' Получаем аттрибуты блока
                    Dim properties As DynamicBlockReferencePropertyCollection = blockReference.DynamicBlockReferencePropertyCollection
                    ' The slot order differs from the list order used by SetAttr and
                    ' InsertAndRotateBlock, where "Тип" is item 5, not 0.
                    For Each prop As Autodesk.AutoCAD.DatabaseServices.DynamicBlockReferenceProperty In properties

                        If prop.PropertyName = "Наименование" Then data(1) = prop.Value.ToString()
                        If prop.PropertyName = "Обозначение" Then data(2) = prop.Value.ToString()
                        If prop.PropertyName = "Масса" Then data(4) = prop.Value.ToString()
                        If prop.PropertyName = "Единица_измерения" Then data(3) = prop.Value.ToString()
                        If prop.PropertyName = "Тип" Then data(0) = prop.Value.ToString()
                    Next
                End If
                tr.Commit()
            End Using
            ' For an entity that is not a block reference, the array still comes back, with every
            ' slot Nothing.
            Return data
        Catch ex As System.Exception
            ed.WriteMessage(vbLf & "Ошибка: " & ex.Message)
            ' Callers get Nothing only when an exception was caught. The message appears on the
            ' command line.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes seven dynamic properties of the block reference objId from data, by position. The
    ''' order is 0 "Наименование", 1 "Обозначение", 2 "Масса", 3 "Единица_измерения", 4 "Диаметр", 5
    ''' "Тип", 6 "Примечание".
    ''' </summary>
    Sub SetAttr(ByVal data As List(Of String), ByVal objId As ObjectId)
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database

        Try
            Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
                Dim entity As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)

                If TypeOf entity Is BlockReference Then
                    Dim blockReference As BlockReference = DirectCast(entity, BlockReference)
                    Dim properties As DynamicBlockReferencePropertyCollection = blockReference.DynamicBlockReferencePropertyCollection
                    ' Only names present in the block read data, and the item index must exist for
                    ' each of them. Otherwise the exception is caught below and the transaction is
                    ' disposed without Commit.
                    For Each prop As DynamicBlockReferenceProperty In properties
                        If prop.PropertyName = "Наименование" Then prop.Value = data.Item(0)
                        If prop.PropertyName = "Обозначение" Then prop.Value = data.Item(1)
                        If prop.PropertyName = "Масса" Then prop.Value = data.Item(2)
                        If prop.PropertyName = "Единица_измерения" Then prop.Value = data.Item(3)
                        If prop.PropertyName = "Диаметр" Then prop.Value = data.Item(4)
                        If prop.PropertyName = "Тип" Then prop.Value = data.Item(5)
                        If prop.PropertyName = "Примечание" Then prop.Value = data.Item(6)
                    Next
                End If

                tr.Commit()

            End Using

        Catch ex As System.Exception
            ed.WriteMessage(vbLf & "Ошибка: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sets every dynamic property named exactly _name on the block reference objId to the string
    ''' _val.
    ''' </summary>
    Sub SetOneAttr(ByVal _name As String, ByVal _val As String, ByVal objId As ObjectId)
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database

        Try
            Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
                Dim entity As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)

                If TypeOf entity Is BlockReference Then
                    Dim blockReference As BlockReference = DirectCast(entity, BlockReference)
                    Dim properties As DynamicBlockReferencePropertyCollection = blockReference.DynamicBlockReferencePropertyCollection
                    For Each prop As DynamicBlockReferenceProperty In properties
                        ' Matching is case-sensitive ordinal string equality. If nothing matches,
                        ' no property changes.
                        If prop.PropertyName = _name Then
                            prop.Value = _val
                        End If
                    Next
                End If
                ' The commit runs even when objId is not a block reference or no name matched,
                ' leaving the drawing as it was.
                tr.Commit()
            End Using
        Catch ex As System.Exception
            ed.WriteMessage(vbLf & "Ошибка: " & ex.Message)
        End Try

    End Sub
End Module
