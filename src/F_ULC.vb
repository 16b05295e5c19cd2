' A WinForms dialog hosted in AutoCAD that gathers 3D points into the grid grdPoint and turns grid
' rows or selected regions into drawing entities. Points come in from the endpoints of selected
' lines or from region stretch points, and go out as point entities or closed 3D polylines. The
' grid is the state the handlers share: the reading handlers fill it, and the writing handlers
' read cells 0, 1 and 2 of each row as X, Y and Z. Handlers that add entities lock the document
' first. Every handler uses its own transaction, and the longer loops update pbStatus and call
' DoEvents so the form can repaint.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput


Public Class F_ULC

    ''' <summary>
    ''' Control.DoubleBuffered is protected, so it is set through reflection with NonPublic,
    ''' Instance and SetProperty binding. Load applies it to grdPoint so that adding many rows draws
    ''' less flicker.
    ''' </summary>
    Public Shared Sub SetDoubleBuffered(control As Control)
        GetType(Control).InvokeMember("DoubleBuffered",
        Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
        Nothing,
        control, New Object() {True})
    End Sub

    Private Sub tsSelPoint_Click(sender As Object, e As EventArgs) Handles tsSelPoint.Click
        ' The grid is cleared before the prompt, so a cancelled selection still leaves it empty.
        grdPoint.Rows.Clear()
        Dim doc = Core.Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim ed As Editor = doc.Editor
                ' DXF group code 0 filters on entity type, so only LINE entities can be selected.
                Dim res As PromptSelectionResult = ed.GetSelection(New SelectionFilter(New TypedValue() {New TypedValue(0, "LINE")}))

                If res.Status <> PromptStatus.OK Then
                    ed.WriteMessage("Выбор линий отменен.")
                    ' Exit Sub inside Try still runs Finally, which commits the read-only
                    ' transaction.
                    Exit Sub
                End If

                Dim selSet As SelectionSet = res.Value
                If selSet.Count = 0 Then
                    ed.WriteMessage("Не выбраны линии.")
                    Exit Sub
                End If

                ' Словарь для хранения уникальных точек
                Dim uniquePoints As New HashSet(Of Point3d)()

                ' Обрабатываем каждую выбранную линию
                For Each objID As ObjectId In selSet.GetObjectIds()
                    ' The CType cast succeeds because the filter admits only lines.
                    Dim ln As Line = CType(tr.GetObject(objID, OpenMode.ForRead), Line)

                    ' Получаем координаты концов линии
                    Dim start As Point3d = ln.StartPoint
                    Dim [end] As Point3d = ln.EndPoint

                    ' Добавляем точки в HashSet для уникальности
                    uniquePoints.Add(start)
                    ' A point equal to one already in the set is dropped. For example, lines
                    ' (0,0,0)-(1,0,0) and (1,0,0)-(2,0,0) give three rows, not four.
                    uniquePoints.Add([end])
                Next

                ' Записываем уникальные точки в таблицу   

                For Each pt As Point3d In uniquePoints
                    grdPoint.Rows.Add(pt.X, pt.Y, pt.Z)
                Next

            Finally
                ' Committing here ends the transaction on every exit path, including the early
                ' returns.
                tr.Commit()
            End Try
        End Using
    End Sub

    Private Sub tsCreatPoint_Click(sender As Object, e As EventArgs) Handles tsCreatPoint.Click
        Dim doc = Core.Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database

        Dim counter As Integer = 0
        ' The document is locked because this handler appends entities to model space from a form
        ' event.
        Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                ' Получаем координаты из таблицы и создаем коллекцию точек
                Dim pointsList As New List(Of Point3d)()

                ' Count - 2 leaves out the grid's last row, the new-row line. For example, 3
                ' filled rows give Count = 4, so i runs 0 to 2.
                For i = 0 To grdPoint.Rows.Count - 2
                    ' The cell values are Objects and are converted implicitly to Double for the
                    ' Point3d constructor.
                    pointsList.Add(New Point3d(grdPoint.Rows(i).Cells(0).Value,
                               grdPoint.Rows(i).Cells(1).Value,
                               grdPoint.Rows(i).Cells(2).Value))
                Next

                ' Создание точек
                For Each pt As Point3d In pointsList
                    Using dbPoint As New DBPoint(pt)
                        btr.AppendEntity(dbPoint)
                        tr.AddNewlyCreatedDBObject(dbPoint, True)
                    End Using
                    ' counter counts each appended point, and the message after the Using block
                    ' reports it.
                    counter = counter + 1
                Next
            Finally
                tr.Commit()
            End Try
        End Using
        MsgBox("Создано " & counter & " точек", vbInformation + vbOKOnly)
    End Sub

    Private Sub F_ULC_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetDoubleBuffered(grdPoint)
    End Sub

    ''' <summary>
    ''' Rows are appended without clearing the grid, so repeated runs add to the rows already there.
    ''' </summary>
    Private Sub tsRegion_Click(sender As Object, e As EventArgs) Handles tsRegion.Click
        Dim doc = Core.Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor

        Dim filter As New SelectionFilter(New TypedValue() {New TypedValue(0, "REGION")})
        Dim selRes = ed.GetSelection(filter)

        If selRes.Status = PromptStatus.OK Then

            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Try
                    Dim selSet As SelectionSet = selRes.Value
                    ' The bar advances by one for each selected object, whether or not it turns
                    ' out to be a region.
                    pbStatus.Maximum = selSet.Count
                    Dim i As Integer = 0
                    For Each objId As ObjectId In selSet.GetObjectIds()
                        Dim dbObj = tr.GetObject(objId, OpenMode.ForRead)

                        If TypeOf dbObj Is Region Then
                            Dim reg As Region = CType(dbObj, Region)

                            Dim ptk As New Point3dCollection()
                            ' GetStretchPoints fills ptk with the region's stretch points, which
                            ' become grid rows in the order returned.
                            reg.GetStretchPoints(ptk)

                            For j = 0 To ptk.Count - 1
                                grdPoint.Rows.Add(ptk(j).X, ptk(j).Y, ptk(j).Z)
                            Next
                        End If
                        i = i + 1
                        pbStatus.Value = i
                        ' DoEvents lets the grid and the progress bar repaint while the loop runs.
                        System.Windows.Forms.Application.DoEvents()
                    Next

                    tr.Commit()
                Catch ex As Exception
                    ' If an exception occurs, the transaction is disposed without Commit. Rows
                    ' already added stay in the grid.
                    ed.WriteMessage("Ошибка: {0}", ex.Message)
                End Try
            End Using
        Else
            ed.WriteMessage("Отменено или произошла ошибка при выборе объектов.")
        End If
        ' The bar is reset on every path, including cancellation.
        pbStatus.Value = 0
    End Sub

    Private Sub tsPline_Click(sender As Object, e As EventArgs) Handles tsPline.Click
        Dim doc = Core.Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database

        ' Nothing here catches exceptions, so an error before Commit discards every outline drawn
        ' in this run.
        Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            pbStatus.Maximum = grdPoint.Rows.Count
            ' Each run of three rows becomes one outline, and the loop stops before a run that
            ' would reach the new-row line. For example, 6 filled rows give Count = 7, so i = 0 and
            ' 3 and two outlines are drawn; 4 or 5 filled rows give one.
            For i = 0 To grdPoint.Rows.Count - 4 Step 3
                Using pLine As New Polyline3d()
                    ' Every outline gets the fixed color index 15.
                    pLine.ColorIndex = 15
                    ' The polyline is added to model space and the transaction before any vertex
                    ' is appended, because a Polyline3d takes vertices only once it is in a
                    ' database.
                    btr.AppendEntity(pLine)
                    tr.AddNewlyCreatedDBObject(pLine, True)

                    Dim pointsList As New Point3dCollection()

                    ' Rows i, i+1 and i+2 supply the three corners of this outline.
                    pointsList.Add(New Point3d(grdPoint.Rows(i).Cells(0).Value,
                               grdPoint.Rows(i).Cells(1).Value,
                               grdPoint.Rows(i).Cells(2).Value))
                    pointsList.Add(New Point3d(grdPoint.Rows(i + 1).Cells(0).Value,
                               grdPoint.Rows(i + 1).Cells(1).Value,
                               grdPoint.Rows(i + 1).Cells(2).Value))
                    pointsList.Add(New Point3d(grdPoint.Rows(i + 2).Cells(0).Value,
                               grdPoint.Rows(i + 2).Cells(1).Value,
                               grdPoint.Rows(i + 2).Cells(2).Value))
                    For Each pt As Point3d In pointsList
                        Using vertex As New PolylineVertex3d(pt)
                            pLine.AppendVertex(vertex)
                            ' Closed is set again for each vertex; the final state is a closed
                            ' three-sided outline.
                            pLine.Closed = True
                            ' Each vertex is registered with the transaction right after it is
                            ' appended to the polyline.
                            tr.AddNewlyCreatedDBObject(vertex, True)
                        End Using
                    Next
                End Using
                ' i is at most Count - 4, so Value stays below Maximum = Count.
                pbStatus.Value = i
                System.Windows.Forms.Application.DoEvents()
            Next
            ' One commit covers all outlines, after the loop ends.
            tr.Commit()
            pbStatus.Value = 0
        End Using
    End Sub

    ''' <summary>
    ''' Draws one closed 3D polyline for each selected region, straight from its stretch points. The
    ''' grid is not involved.
    ''' </summary>
    Private Sub tsRegionPlyne_Click(sender As Object, e As EventArgs) Handles tsRegionPlyne.Click

        Dim doc = Core.Application.DocumentManager.MdiActiveDocument
        Dim db = doc.Database
        Dim ed = doc.Editor

        Dim filter As New SelectionFilter(New TypedValue() {New TypedValue(0, "REGION")})
        Dim selRes = ed.GetSelection(filter)

        If selRes.Status = PromptStatus.OK Then
            Using docLock As DocumentLock = doc.LockDocument(), tr As Transaction = db.TransactionManager.StartTransaction()
                Try
                    Dim selSet As SelectionSet = selRes.Value
                    pbStatus.Maximum = selSet.Count
                    Dim i As Integer = 0
                    For Each objId As ObjectId In selSet.GetObjectIds()
                        Dim dbObj = tr.GetObject(objId, OpenMode.ForRead)

                        If TypeOf dbObj Is Region Then
                            Dim reg As Region = CType(dbObj, Region)
                            Dim ptk As New Point3dCollection()
                            reg.GetStretchPoints(ptk)

                            ' The block table and model space record are opened again for each
                            ' region within the same transaction.
                            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                            ' As in tsPline_Click, the polyline goes into model space before its
                            ' vertices are appended.
                            Using pLine As New Polyline3d()
                                pLine.ColorIndex = 15
                                btr.AppendEntity(pLine)
                                tr.AddNewlyCreatedDBObject(pLine, True)

                                For Each pt As Point3d In ptk
                                    Using vertex As New PolylineVertex3d(pt)
                                        pLine.AppendVertex(vertex)
                                        pLine.Closed = True
                                        tr.AddNewlyCreatedDBObject(vertex, True)
                                    End Using
                                Next
                            End Using

                        End If
                        ' The count printed is i + 1 for every selected object, including any that
                        ' is not a region.
                        ed.WriteMessage("Создано " & i + 1 & vbLf)
                        i = i + 1
                        pbStatus.Value = i
                        System.Windows.Forms.Application.DoEvents()
                    Next
                    tr.Commit()
                Catch ex As Exception
                    ed.WriteMessage("Ошибка: {0}", ex.Message)
                    ' Committing in Catch keeps the polylines built before the error.
                    tr.Commit()
                End Try
            End Using
        Else
            ed.WriteMessage("Отменено или произошла ошибка при выборе объектов.")
        End If
        ' The bar is reset whether the selection succeeded, failed or was cancelled.
        pbStatus.Value = 0
    End Sub


End Class
