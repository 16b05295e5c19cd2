' Registers AutoCAD commands that open forms and palettes and that edit the active drawing. The
' drawing commands find where a polyline crosses itself and mark each crossing with a circle, draw
' a closed 3D polyline for each selected region, simplify a polyline's vertices, and list and
' rewrite a block's attributes. These editing commands share one pattern: prompt the user, lock
' the document where needed, open objects in a transaction, and commit. TMontaj fills the shared
' palette fields. SendObjectIdToPalette reads them, and the selection handler added by
' SubSelectEvents calls it. Selected objects reach the palette only after TMontaj has created it.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Runtime.InteropServices
Imports Autodesk.Windows

Namespace TPrint
Public Class MyCommands
    ''' <summary>
    ''' Shared so that TMontaj creates it only once and SendObjectIdToPalette can reach it. It stays
    ''' Nothing until TMontaj runs in a year that passes its check.
    ''' </summary>
    Private Shared myPaletteSet As Autodesk.AutoCAD.Windows.PaletteSet
    ''' <summary>
    ''' The control on the shared palette; SendObjectIdToPalette passes selected ObjectIds to it.
    ''' </summary>
    Private Shared myUserControl As UC_Montaj

    ''' <summary>
    ''' Shows F_Print modelessly, so the command ends while the form stays open. The form is shown
    ''' only when the local clock's year is 2025; in any other year F_Error is shown instead.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("TPrint")>
    Public Sub TPrint()
        Dim MyForm As System.Windows.Forms.Form
        If Now.Year = 2025 Then
            MyForm = New F_Print
        Else
            MyForm = New F_Error
        End If
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(MyForm)
    End Sub

    ''' <summary>
    ''' Same year check and modeless display as TPrint, but with F_Block.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("FBlock")>
    Public Sub FB()
        Dim MyForm As System.Windows.Forms.Form
        If Now.Year = 2025 Then
            MyForm = New F_Block
        Else
            MyForm = New F_Error
        End If
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(MyForm)
    End Sub


    ''' <summary>
    ''' Builds a new PaletteSet and a new UC_Main on every call, unlike TMontaj, which reuses one
    ''' shared palette. Running LEdit twice gives two separate palettes.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("LEdit")>
    Public Sub LEdit()

        ' Создание палитры
        Dim ps As New Autodesk.AutoCAD.Windows.PaletteSet("Редактор листов")

        ' Создание пользовательского контрола
        Dim ucMain As New UC_Main()

        ' Добавление вкладки на палитру с пользовательским контролом
        ps.Add("MyPaletteTab", ucMain)

        ' Отображение палитры
        If ps.Visible = False Then
            ps.Visible = True
        End If

        ps.Size = New System.Drawing.Size(500, 700)

    End Sub

    ''' <summary>
    ''' Finds where a lightweight polyline crosses itself. Each segment becomes a temporary straight
    ''' Line, so arc segments are compared as chords between their vertices. A circle is drawn in
    ''' model space at each crossing.
    ''' </summary>
    <CommandMethod("FindIntersections")>
    Public Sub FindIntersections()
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        ' Создание выбора объекта (полилинии)
        Dim peo As New PromptEntityOptions(vbLf & "Выберите полилинию:")
        peo.SetRejectMessage("Выберите корректную полилинию.")
        ' With exactMatch False, Polyline and any class derived from it are accepted; other picks
        ' show the reject message.
        peo.AddAllowedClass(GetType(Polyline), False)

        ' Получение результата выбора объекта
        Dim per As PromptEntityResult = ed.GetEntity(peo)

        ' A cancelled or rejected pick ends the command before any document lock or transaction is
        ' opened.
        If per.Status <> PromptStatus.OK Then Return

        Dim myradius As String
        myradius = InputBox("Укажите радиус создаваемого круга в точке пересечения линий.", "Поиск точек пересечения отрезков", 1)

        Dim db As Database = doc.Database

        Using docLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = doc.LockDocument(), tr As Transaction = doc.TransactionManager.StartTransaction()
            ' Открытие полилинии
            Dim ent As Entity = tr.GetObject(per.ObjectId, OpenMode.ForRead)

            If TypeOf ent Is Polyline Then
                Dim poly As Polyline = ent

                ' Анализ сегментов полилинии для нахождения точек пересечения
                ' A closed polyline has one more segment, from the last vertex back to the first.
                Dim lastSegment As Integer = If(poly.Closed, poly.NumberOfVertices - 1, poly.NumberOfVertices - 2)
                ' For example, an open polyline with 4 vertices has segments 0 to 2. A closed one
                ' with 4 vertices also has segment 3, which runs from vertex 3 to vertex (3 + 1)
                ' Mod 4 = 0.
                For i As Integer = 0 To lastSegment
                    Dim line1 As New Line(poly.GetPoint3dAt(i), poly.GetPoint3dAt((i + 1) Mod poly.NumberOfVertices))

                    ' Starting at i + 2 skips the next segment. Adjacent segments share a vertex,
                    ' which would always be reported as an intersection; so does the closing
                    ' segment with the first one.
                    For j As Integer = i + 2 To If(i = 0, poly.NumberOfVertices - 2, lastSegment)
                        ' With a closed five-vertex polyline, lastSegment is 4. For i = 0 the loop
                        ' tests j = 2 and 3, and for i = 1 it tests j = 3 and 4. Each pair is
                        ' tested once, because j starts past i.
                        Dim line2 As New Line(poly.GetPoint3dAt(j), poly.GetPoint3dAt((j + 1) Mod poly.NumberOfVertices))

                        ' Проверка пересечения двух линий
                        Dim pointCollection As New Point3dCollection()
                        ' OnBothOperands reports only points that lie within both finite segments,
                        ' not on their extensions.
                        line1.IntersectWith(line2, Intersect.OnBothOperands, pointCollection, IntPtr.Zero, IntPtr.Zero)

                        ' Если есть пересечение - создание круга в точке пересечения
                        If pointCollection.Count > 0 Then
                            For Each pt As Point3d In pointCollection
                                ' Model space is fetched again for each point; inside one
                                ' transaction this returns the record that is already open.
                                Dim btr As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)
                                Dim newCircle As Circle
                                If IsNumeric(myradius) Then
                                    newCircle = New Circle(pt, Vector3d.ZAxis, CDbl(myradius))
                                Else
                                    newCircle = New Circle(pt, Vector3d.ZAxis, 5) ' Радиус круга по умолчанию
                                End If
                                ' The circle must be appended to model space and also registered
                                ' with the transaction; the commit then writes it.
                                btr.AppendEntity(newCircle)
                                tr.AddNewlyCreatedDBObject(newCircle, True)
                            Next
                        End If
                    Next
                Next
            Else
                ed.WriteMessage("Выбранный объект не является полилинией.")
            End If

            ' Also runs in the non-polyline branch, where nothing has been changed.
            tr.Commit()
        End Using
    End Sub


    ''' <summary>
    ''' Opens F_MT modelessly, with no year check.
    ''' </summary>
    <CommandMethod("FMT")>
    Public Sub FMT()
        Dim MyForm As System.Windows.Forms.Form
        MyForm = New F_MT
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(MyForm)
    End Sub


    ''' <summary>
    ''' For each selected region, draws a closed 3D polyline through the region's stretch points and
    ''' colours it by the direction of the region's normal.
    ''' </summary>
    <CommandMethod("GetRegV")>
    Public Sub GetUniqueLineCoordinates()
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Выбор всех REGION объектов
        Dim selFilter As New SelectionFilter(New TypedValue() {New TypedValue(CInt(DxfCode.Start), "REGION")})
        Dim psr As PromptSelectionResult = ed.GetSelection(selFilter)

        If psr.Status = PromptStatus.OK Then
            Using docLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
                Try

                    Dim ss As SelectionSet = psr.Value
                    Dim counter As Integer = 0

                    ' Проходим по всем выбранным объектам
                    For Each id As ObjectId In ss.GetObjectIds()
                        Dim obj As DBObject = tr.GetObject(id, OpenMode.ForRead)

                        If TypeOf obj Is Region Then
                            Dim reg As Region = CType(obj, Region)

                            ' Получение углов региона
                            Dim corners As New Point3dCollection()
                            ' The vertex order of the new polyline follows the order in which
                            ' these points are returned.
                            reg.GetStretchPoints(corners)

                            ' Создаем 3D полилинию для каждого региона
                            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                            ' The polyline is added to model space and the transaction before any
                            ' vertex is appended. Each vertex is then appended to the
                            ' database-resident polyline and registered with the transaction.
                            Using pline3d As New Polyline3d()

                                ' Устанавливаем цвет линии в зависимости от направления нормали
                                If reg.Normal.Z > 0 Then
                                    pline3d.ColorIndex = 30  ' Цвет индекс оранжевый
                                Else
                                    pline3d.ColorIndex = 170  ' Цвет индекс голубой
                                End If

                                btr.AppendEntity(pline3d)
                                tr.AddNewlyCreatedDBObject(pline3d, True)

                                ' Добавляем поинты в полилинию
                                For Each corner As Point3d In corners
                                    Using vertex As New PolylineVertex3d(corner)
                                        pline3d.AppendVertex(vertex)
                                        pline3d.Closed = True
                                        tr.AddNewlyCreatedDBObject(vertex, True)
                                    End Using
                                Next
                            End Using
                        End If

                        ' Добавляем вывод сообщения
                        ed.WriteMessage(vbLf & "Создано 3d полилиний -  " & (counter + 1) & " цвет 30 смотрит вверх, а цвет 170 смотрит вниз")

                        ' Увеличиваем счетчик
                        counter += 1

                        ' Освобождаем интерфейсный поток
                        System.Windows.Forms.Application.DoEvents()

                    Next

                    tr.Commit()
                Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    ed.WriteMessage("Ошибка: {0}", ex.Message)
                    tr.Commit()
                End Try
            End Using
        Else
            ed.WriteMessage("Отменено или произошла ошибка при выборе объектов.")
        End If
    End Sub


    ''' <summary>
    ''' Replaces a lightweight polyline's vertices with the subset kept by ThinPolyline, using the
    ''' user's reply as the distance tolerance.
    ''' </summary>
    <CommandMethod("ThinPolyline")>
    Public Sub ThinPolylineCommand()
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Запрос выбора полилинии
        Dim pePoly As New PromptEntityOptions("Select a polyline: ")
        pePoly.SetRejectMessage("Only polylines are allowed.")
        pePoly.AddAllowedClass(GetType(Polyline), False)
        Dim perPoly As PromptEntityResult = ed.GetEntity(pePoly)

        If perPoly.Status <> PromptStatus.OK Then Return

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim pline As Polyline = tr.GetObject(perPoly.ObjectId, OpenMode.ForWrite)
            Dim originalPoints As New List(Of Point2d)

            ' Сохраняем исходные вершины полилинии
            For i As Integer = 0 To pline.NumberOfVertices - 1
                originalPoints.Add(pline.GetPoint2dAt(i))
            Next

            ' Запрос у пользователя допуска для прореживания
            Dim points As String = InputBox("Укажите шаг для прореживания сегментов", "Упростить полилинию", 1)
            ' A non-numeric reply or a zero becomes 1, so ThinPolyline is never given a tolerance
            ' of 0 from here. The string converts to Double when passed.
            If IsNumeric(points) = False Then points = 1
            If CDbl(points) = 0 Then points = 1

            ' Упрощение точек полилинии
            Dim thinnedPoints As List(Of Point2d) = ThinPolyline(originalPoints, points)

            ' Запись упрощённых вершин в начало полилинии
            pline.SetPointAt(0, thinnedPoints(0))
            ' The thinned points are inserted ahead of the old vertices. For example, with 6
            ' original vertices and 3 thinned points, the polyline first becomes t0, t1, t2
            ' followed by the 5 old vertices, 8 in total.
            For i As Integer = 1 To thinnedPoints.Count - 1
                pline.AddVertexAt(i, thinnedPoints(i), 0.0, 0.0, 0.0)
            Next

            ' Удаление лишних вершин
            For i As Integer = pline.NumberOfVertices - 1 To thinnedPoints.Count Step -1
                pline.RemoveVertexAt(i)
            Next

            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Prints a block reference's definition name and its attribute tags and values. It then writes
    ''' each value back unchanged, flags the reference for redraw, queues a command and regenerates
    ''' the drawing.
    ''' </summary>
    <CommandMethod("BlockTags")>
    Public Sub BlockTags()
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' Запрос выбора блока для изменения
        Dim peOpt As New PromptEntityOptions("Выберите блок: ")
        peOpt.SetRejectMessage("Выберите только блоки.")
        ' With exactMatch True, only BlockReference itself is accepted; derived types such as
        ' Table are rejected.
        peOpt.AddAllowedClass(GetType(BlockReference), True)
        Dim perBlk As PromptEntityResult = ed.GetEntity(peOpt)

        If perBlk.Status <> PromptStatus.OK Then
            ed.WriteMessage("Операция отменена.")
            Exit Sub
        End If

        Using docLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
            Dim blRef As BlockReference = TryCast(tr.GetObject(perBlk.ObjectId, OpenMode.ForWrite), BlockReference)

            If blRef IsNot Nothing Then
                ' Открыть BlockTableRecord блока
                Dim blTabRec As BlockTableRecord = TryCast(tr.GetObject(blRef.DynamicBlockTableRecord, OpenMode.ForRead), BlockTableRecord)
                Dim blockName As String = blTabRec.Name

                ' Вывод имени блока
                ed.WriteMessage(vbCrLf & "Имя блока: " & blockName)

                ' Вывод тегов и значений атрибутов
                ed.WriteMessage(vbCrLf & "Теги и значения атрибутов блока:" & vbCrLf)
                For Each attId As ObjectId In blRef.AttributeCollection
                    Dim attRef As AttributeReference = TryCast(tr.GetObject(attId, OpenMode.ForWrite), AttributeReference)
                    If attRef IsNot Nothing Then

                        ed.WriteMessage($"Тег: {attRef.Tag}, Значение: {attRef.TextString}" & vbCrLf)
                        ' Assigning the text back to an attribute opened for write records a
                        ' modification without changing the text.
                        Dim sourc As String = attRef.TextString
                        attRef.TextString = sourc
                    End If
                Next

                ' Обновление блока
                blRef.RecordGraphicsModified(True)
                ed.WriteMessage("Атрибуты блока обновлены." & vbCrLf)
                ' Queued to run after this command ends, not immediately; the trailing space
                ' submits it.
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute("ДИСПАТБЛК ", True, False, False)

            Else
                ed.WriteMessage("Выбранный объект не является блоком.")
            End If
            tr.Commit()
        End Using
        ' Runs after the transaction is disposed, so the regen shows the committed state.
        doc.Editor.Regen()
    End Sub

    ' Вспомогательная функция для упрощения полилинии
    Private Function ThinPolyline(ByVal points As List(Of Point2d), ByVal epsilon As Double) As List(Of Point2d)
        ' Lists of fewer than three points are returned as the same list object.
        If points.Count < 3 Then Return points

        ' Поиск точки с максимальным перпендикулярным расстоянием от прямолинейной линии
        Dim maxDistance As Double = 0
        Dim index As Integer = 0

        For i As Integer = 1 To points.Count - 2
            Dim distance As Double = PerpendicularDistance(points(i), points(0), points(points.Count - 1))
            If distance > maxDistance Then
                index = i
                maxDistance = distance
            End If
        Next

        ' Если максимальное расстояние больше epsilon, разделение линии на два сегмента и рекурсия
        Dim resultPoints As New List(Of Point2d)()

        If maxDistance > epsilon Then
            Dim recResults1 As List(Of Point2d) = ThinPolyline(points.GetRange(0, index + 1), epsilon)
            Dim recResults2 As List(Of Point2d) = ThinPolyline(points.GetRange(index, points.Count - index), epsilon)

            resultPoints.AddRange(recResults1)
            resultPoints.RemoveAt(resultPoints.Count - 1)
            resultPoints.AddRange(recResults2)
        Else
            resultPoints.Add(points(0))
            resultPoints.Add(points(points.Count - 1))
        End If

        Return resultPoints
    End Function

    ' Функция для вычисления перпендикулярного расстояния точки от линии
    Private Function PerpendicularDistance(ByVal point As Point2d, ByVal lineStart As Point2d, ByVal lineEnd As Point2d) As Double
        Dim dx As Double = lineEnd.X - lineStart.X
        Dim dy As Double = lineEnd.Y - lineStart.Y
        Dim mag As Double = Math.Sqrt(dx * dx + dy * dy)
        ' A closed outline starts and ends at one point: the distance is then to that point.
        If mag = 0 Then Return Math.Sqrt((point.X - lineStart.X) ^ 2 + (point.Y - lineStart.Y) ^ 2)
        dx /= mag
        dy /= mag

        Dim pvx As Double = point.X - lineStart.X
        Dim pvy As Double = point.Y - lineStart.Y

        Dim pvDotLineDir As Double = dx * pvx + dy * pvy
        Dim pvDotLineDirScaled As Double = pvDotLineDir * dx
        Dim pvDotLineDirScaled2 As Double = pvDotLineDir * dy

        Dim ax As Double = pvx - pvDotLineDirScaled
        Dim ay As Double = pvy - pvDotLineDirScaled2

        Return Math.Sqrt(ax * ax + ay * ay)
    End Function

    ''' <summary>
    ''' Outside 2025 only a message box is shown. Otherwise the shared palette is created on the
    ''' first call and reused after that; it is made visible and resized on every call.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("TMontaj")>
    Public Sub TMontaj()

        If Now.Year = 2025 Then

            ' Создаем панель только один раз
            If myPaletteSet Is Nothing Then
                ' Создаем новую палитру
                myPaletteSet = New Autodesk.AutoCAD.Windows.PaletteSet("Монтажка")

                ' Создаем UserControl и добавляем его на палитру
                myUserControl = New UC_Montaj()
                myPaletteSet.Add("MyPaletteTab", myUserControl)

            End If

            ' Показываем палитру, только если она еще не отображается
            If Not myPaletteSet.Visible Then
                myPaletteSet.Visible = True
            End If
            myPaletteSet.Size = New System.Drawing.Size(400, 700)
        Else
            MsgBox("Всему есть мера.", MsgBoxStyle.OkOnly)
        End If

    End Sub

    ''' <summary>
    ''' Shared so that the selection handler can reach the palette. It does nothing until TMontaj
    ''' has created both the palette and its control.
    ''' </summary>
    Public Shared Sub SendObjectIdToPalette(ByVal objId As Autodesk.AutoCAD.DatabaseServices.ObjectId)
        If myPaletteSet IsNot Nothing AndAlso myUserControl IsNot Nothing Then

            ' Передаем ObjectId в пользовательский контрол
            myUserControl.SetSelectedObject(objId)
        End If
    End Sub


    ' Команда для активации подписки на события
    <Autodesk.AutoCAD.Runtime.CommandMethod("SubSelectEvents")>
    Public Sub StartSelectionTracking()

        ' Теперь подписка будет активна
        SubscribeToSelectionEvents()

        ' The editor is read again after subscribing only to print the confirmation.
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "Подписка на события выделения активирована.")

    End Sub

    ' Подписка на событие SelectionAdded
    Public Sub SubscribeToSelectionEvents()
        ' Subscribes on the editor of the document that is active when the command runs; other
        ' documents are not tracked.
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        ' Подписываемся на событие SelectionAdded
        AddHandler ed.SelectionAdded, AddressOf OnSelectionAdded
    End Sub

    ' Обработчик события при добавлении объекта в выборку
    Private Sub OnSelectionAdded(ByVal sender As Object, ByVal e As Autodesk.AutoCAD.EditorInput.SelectionAddedEventArgs)
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        ' Проверяем, что выбран только один объект
        If e.AddedObjects.Count = 1 Then
            Dim objId As Autodesk.AutoCAD.DatabaseServices.ObjectId = e.AddedObjects.Item(0).ObjectId

            ' Передаем ObjectId в палитру
            SendObjectIdToPalette(objId)
        End If

    End Sub


    ''' <summary>
    ''' UsePickSet lets GetSelection take objects selected before the command started instead of
    ''' prompting. The result is not used.
    ''' </summary>
    <CommandMethod("MyGroup", "MyPickFirst", "MyPickFirstLocal", CommandFlags.UsePickSet)>
    Public Sub MyPickFirst()
        Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim acSSPrompt As PromptSelectionResult = acDoc.Editor.GetSelection()

        ' Просто запрашиваем у пользователя выделение объектов
        If acSSPrompt.Status = PromptStatus.OK Then

        Else
        End If
    End Sub

    ''' <summary>
    ''' The Session flag runs the command in the application context rather than a document context;
    ''' its body is empty.
    ''' </summary>
    <CommandMethod("MyGroup", "MySessionCmd", "MySessionCmdLocal", CommandFlags.Session)>
    Public Sub MySessionCmd()
        ' This command is session persistent
    End Sub

    ''' <summary>
    ''' Returns 1 to the LISP caller whatever the arguments are.
    ''' </summary>
    <LispFunction("MyLispFunction", "MyLispFunctionLocal")>
    Public Function MyLispFunction(ByVal args As ResultBuffer) As Object
        Return 1
    End Function

End Class
End Namespace
