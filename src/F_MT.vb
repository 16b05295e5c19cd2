' Inventories the drawing's current space by entity type, lists one chosen type in a grid, and
' then edits drawing objects from that grid. A scan fills six ObjectId lists. Picking a type radio
' button reads every id in its list and writes one row per entity: the id, a position, text
' fields, style, layer and a size. Later actions work from those rows rather than from the
' entities. The id cell is turned back into a COM object to zoom, highlight, relevel, explode or
' recolour the entity, and the X/Y cells plus a picked offset place new points. The managed API
' (ObjectId.Open) and the COM interop API of the same document are used side by side, and a shared
' StopSub flag, polled between entities while DoEvents keeps the form responsive, lets the Cancel
' button end the longer loops.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop.Common

Public Class F_MT
    ''' <summary>
    ''' COM handles set in F_MT_Load. The grid-driven actions reach entities through
    ''' CadDoc.ObjectIdToObject, passing the bare number kept in grid column 0.
    ''' </summary>
    Private acApp As Autodesk.AutoCAD.Interop.AcadApplication
    Private CadDoc As Autodesk.AutoCAD.Interop.AcadDocument
    Private CadSelectionSet As Autodesk.AutoCAD.Interop.AcadSelectionSet
    ''' <summary>
    ''' Loop counter shared by several methods, so its value only means something inside the loop
    ''' that last set it.
    ''' </summary>
    Private X As Integer
    ''' <summary>
    ''' Set while checking whether a font name is already in cmbReplace; a new name is added only
    ''' when it stays False.
    ''' </summary>
    Private RepVal As Boolean
    ''' <summary>
    ''' Bold and italic choices are toggled by btnB and btnI and are applied only by btnFindRepl,
    ''' and only while chkFont is checked.
    ''' </summary>
    Private FBold As Boolean = False
    Private FItalic As Boolean = False
    ''' <summary>
    ''' Entity highlighted by tsView, kept so that the next view can turn its highlight off first.
    ''' </summary>
    Private cadObj As Autodesk.AutoCAD.Interop.Common.AcadEntity
    ''' <summary>
    ''' Last point picked in tsAddPoint. lblX and lblY hold its offset from a grid row, not the
    ''' point itself.
    ''' </summary>
    Private varInsertionPoint(1) As Double
    ''' <summary>
    ''' Cancellation flag: each cancellable loop resets it before starting, tsCancel sets it, and
    ''' the loop checks it before each entity.
    ''' </summary>
    Private StopSub As Boolean = False

    ''' <summary>
    ''' Ids per entity type, refilled by tsFind. The radio-button handlers and tsSavePoint only
    ''' iterate these lists, so they stay empty until a scan has run.
    ''' </summary>
    Private mTextIds As New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
    Private mleaderIds As New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
    Private plineIds As New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
    Private pointIds As New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
    Private textIds As New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
    Private circleIds As New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
    ''' <summary>
    ''' Sets the non-public DoubleBuffered property through reflection, because it cannot be set
    ''' from outside the control. It is used on the grid to reduce flicker while many rows are
    ''' added.
    ''' </summary>
    Public Shared Sub SetDoubleBuffered(control As Control)
        GetType(Control).InvokeMember("DoubleBuffered",
                System.Reflection.BindingFlags.Instance Or
                System.Reflection.BindingFlags.NonPublic Or
                System.Reflection.BindingFlags.SetProperty, Nothing, control, New Object() {True})
    End Sub
    Private Sub F_MT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetDoubleBuffered(grdData)
        ' Every installed font family is offered as the replacement font for btnFindRepl.
        Dim installedFonts As New System.Drawing.Text.InstalledFontCollection()
        For Each aFontFamily As System.Drawing.FontFamily In installedFonts.Families
            cmbFont.Items.Add(aFontFamily.Name)
        Next
        acApp = Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication
        CadDoc = acApp.ActiveDocument
        X = 0
        cmbLayer.Items.Clear()
        ' Layers are read by index through COM, from 0 up to Count - 1. The sorted list feeds the
        ' layer filter in chkLayer_CheckedChanged, which compares it with grid column 7.
        Do While X <> CadDoc.Layers.Count
            cmbLayer.Items.Add(CadDoc.Layers.Item(X).Name)
            X += 1
        Loop
        cmbLayer.Sorted = True
        ' The offset starts at zero, so tsCreatPoint places points at the listed coordinates until
        ' tsAddPoint picks one.
        varInsertionPoint(0) = 0.0
        varInsertionPoint(1) = 0.0
        lblX.Text = varInsertionPoint(0)
        lblY.Text = varInsertionPoint(1)

        ' The option panels stay hidden until a type is chosen.
        grpMT.Visible = False
        grpPL.Visible = False
        grpPoint.Visible = False
        lblRes.BackColor = Color.Transparent
    End Sub

    ' Методы
    <ObsoleteAttribute>
    Private Sub tsFind_Click(sender As Object, e As EventArgs) Handles tsFind.Click

        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        If doc Is Nothing Then
            Return
        End If
        Dim db As Database = doc.Database

        ' All six lists are cleared before the scan, so a rescan reflects only the drawing as it
        ' is now and adds no duplicates.
        mTextIds.Clear()
        textIds.Clear()
        mleaderIds.Clear()
        plineIds.Clear()
        pointIds.Clear()
        circleIds.Clear()
        ' Only the current space is scanned. Each id is classified by its runtime class without
        ' opening the object, and each test is an exact class match, so an id lands in at most one
        ' list.
        Using btr As BlockTableRecord = TryCast(db.CurrentSpaceId.Open(OpenMode.ForRead), BlockTableRecord)
            For Each objectId As ObjectId In btr
                If objectId.ObjectClass = RXObject.GetClass(GetType(MText)) Then
                    mTextIds.Add(objectId)
                End If
                If objectId.ObjectClass = RXObject.GetClass(GetType(DBText)) Then
                    textIds.Add(objectId)
                End If
                If objectId.ObjectClass = RXObject.GetClass(GetType(MLeader)) Then
                    mleaderIds.Add(objectId)
                End If
                If objectId.ObjectClass = RXObject.GetClass(GetType(Polyline)) Then
                    plineIds.Add(objectId)
                End If
                If objectId.ObjectClass = RXObject.GetClass(GetType(DBPoint)) Then
                    pointIds.Add(objectId)
                End If

                If objectId.ObjectClass = RXObject.GetClass(GetType(Circle)) Then
                    circleIds.Add(objectId)
                End If


            Next
        End Using
        ' The counts go into the radio-button captions so the user can see how many of each type
        ' exist before loading one.
        rbtnMT.Text = "Мультитекст - " & mTextIds.Count
        rbtnText.Text = "Однострочный текст - " & textIds.Count
        rbtnML.Text = "Мультивыноска - " & mleaderIds.Count
        rbtnPL.Text = "Полилиния - " & plineIds.Count
        rbtnPoint.Text = "Точка - " & pointIds.Count
        rbtnCircle.Text = "Круг - " & circleIds.Count

        ' Unchecking means no type is loaded; the grid keeps any earlier rows until a type is
        ' clicked again.
        rbtnMT.Checked = False
        rbtnML.Checked = False
        rbtnPL.Checked = False
        rbtnPoint.Checked = False

        grpMT.Visible = False
        grpPL.Visible = False
        grpPoint.Visible = False
        ' The type buttons and the save action are enabled only here, so a scan has to come before
        ' any listing or saving.
        rbtnText.Enabled = True
        rbtnML.Enabled = True
        rbtnMT.Enabled = True
        rbtnPL.Enabled = True
        rbtnPoint.Enabled = True
        rbtnCircle.Enabled = True
        tsSavePoint.Enabled = True
    End Sub
    <ObsoleteAttribute>
    Private Sub btnFindRepl_Click(sender As Object, e As EventArgs) Handles btnFindRepl.Click
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        pbStat.Value = 0
        pbStat.Visible = True
        pbStat.Maximum = mTextIds.Count

        ' Only multiline text is rewritten; the other types are left untouched by this action.
        If rbtnMT.Checked = True Then
            For Each Id As ObjectId In mTextIds
                ' The document is locked while writing from the form. The lock and the object
                ' opened for write are both disposed at the end of each iteration, which closes
                ' the object and commits the change.
                Using docLock As DocumentLock = doc.LockDocument(), mt As MText = TryCast(Id.Open(OpenMode.ForWrite), MText)
                    If mt <> Nothing Then
                        X = 0
                        ' Every font name collected in cmbReplace is replaced by the font in
                        ' cmbFont, so all listed fonts collapse to one. For example, with items
                        ' "Arial" and "Times" and cmbFont set to "Calibri", both become "Calibri".
                        Do While X <> cmbReplace.Items.Count
                            mt.Contents = Replace(mt.Contents, cmbReplace.Items(X), cmbFont.Text)
                            ' The "|b" and "|i" flags of the font codes are forced to match FBold
                            ' and FItalic: with bold on, "|b0" becomes "|b1", and with bold off
                            ' the reverse. This runs once per cmbReplace item, and a second pass
                            ' finds nothing left to flip.
                            If chkFont.Checked = True Then
                                If FBold = True Then
                                    mt.Contents = Replace(mt.Contents, "|b0", "|b1")
                                Else
                                    mt.Contents = Replace(mt.Contents, "|b1", "|b0")
                                End If
                                If FItalic = True Then
                                    mt.Contents = Replace(mt.Contents, "|i0", "|i1")
                                Else
                                    mt.Contents = Replace(mt.Contents, "|i1", "|i0")
                                End If
                            End If
                            X += 1
                        Loop
                    End If
                    pbStat.Value += 1
                    System.Windows.Forms.Application.DoEvents()
                End Using
            Next
        End If

        pbStat.Visible = False
    End Sub
    <ObsoleteAttribute>
    Private Sub btnSbrosMT_Click(sender As Object, e As EventArgs) Handles btnSbrosMT.Click
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        pbStat.Value = 0
        pbStat.Visible = True
        If rbtnMT.Checked = True Then
            pbStat.Maximum = mTextIds.Count
            For Each Id As ObjectId In mTextIds
                Using docLock As DocumentLock = doc.LockDocument(), mt As MText = TryCast(Id.Open(OpenMode.ForWrite), MText)
                    If mt <> Nothing Then
                        ' Rebuilding Contents from the plain Text drops all inline formatting such
                        ' as fonts, bold and colour codes. Line feeds in the plain text are turned
                        ' back into "\P" paragraph breaks so the line structure survives.
                        mt.Contents = Replace(mt.Text, vbLf, "\P")
                    End If
                    pbStat.Value += 1
                    System.Windows.Forms.Application.DoEvents()
                End Using
            Next
        End If
        ' For multileaders the grid is used instead of the id list. Every row, hidden or not, is
        ' turned into a COM object through its id cell, and its text is set to "ML" and its colour
        ' to green.
        If rbtnML.Checked = True Then
            Dim mlead As AcadMLeader
            For I = 0 To grdData.RowCount - 1
                mlead = CadDoc.ObjectIdToObject(grdData.Rows(I).Cells(0).Value)
                mlead.TextString = "ML"
                mlead.color = ACAD_COLOR.acGreen

                mlead.Update()
            Next
        End If
        pbStat.Visible = False
    End Sub
    <ObsoleteAttribute>
    Private Sub rbtnMT_Click(sender As Object, e As EventArgs) Handles rbtnMT.Click
        If rbtnMT.Checked = True Then
            ' An error on one entity moves on to the next statement instead of aborting the whole
            ' listing.
            On Error Resume Next
            pbStat.Value = 0
            pbStat.Maximum = mTextIds.Count
            pbStat.Visible = True
            ' The grid and the font list are rebuilt from scratch on each selection.
            grdData.Rows.Clear()
            ' Columns 4 to 6 (plain text, raw contents, style) are shown for text types and hidden
            ' for geometry types.
            grdData.Columns(4).Visible = True
            grdData.Columns(5).Visible = True
            grdData.Columns(6).Visible = True
            cmbReplace.Items.Clear()
            For Each Id As ObjectId In mTextIds
                Using mt As MText = TryCast(Id.Open(OpenMode.ForRead), MText)
                    grdData.Rows.Add()
                    ' The row header shows the row's 1-based number: right after Add, RowCount
                    ' equals the new row's position.
                    grdData.Rows(grdData.RowCount - 1).HeaderCell.Value = Str(grdData.RowCount)
                    ' The id prints in parentheses. Stripping them leaves the bare number that
                    ' later handlers pass to ObjectIdToObject.
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = mt.ObjectId.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, ")", "")
                    ' The extents print as parenthesised points. After the parentheses are
                    ' stripped and the text is split on commas, the first three values become X, Y
                    ' and Z in columns 1 to 3, and the rest are dropped.
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = mt.GeometricExtents.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ")", "")
                    Dim mS() As String = Split(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ",")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = mS(0)
                    grdData.Rows(grdData.RowCount - 1).Cells(2).Value = mS(1)
                    grdData.Rows(grdData.RowCount - 1).Cells(3).Value = mS(2)
                    grdData.Rows(grdData.RowCount - 1).Cells(4).Value = mt.Text
                    grdData.Rows(grdData.RowCount - 1).Cells(5).Value = mt.Contents
                    grdData.Rows(grdData.RowCount - 1).Cells(6).Value = mt.TextStyleName
                    grdData.Rows(grdData.RowCount - 1).Cells(7).Value = mt.Layer.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(8).Value = mt.TextHeight
                    ' Font names are collected only when Contents starts with "{". For example,
                    ' "{\fArial|b0|i0;Text}" splits on "\f" into "{" and "Arial|b0|i0;Text}".
                    ' Taking the part before the first "|" of each gives "{", which is skipped,
                    ' and "Arial", which is added if it is not already listed.
                    If Mid(mt.Contents, 1, 1) = "{" Then
                        Dim arrB() As String = Split(mt.Contents, "\f")
                        For I = 0 To arrB.Length - 1
                            Dim arrC() As String = Split(arrB(I), "|")
                            If arrC(0) <> "{" Then
                                X = 0
                                RepVal = False
                                ' Linear duplicate check against the names already in cmbReplace.
                                Do While X <> cmbReplace.Items.Count
                                    If arrC(0) = cmbReplace.Items(X) Then
                                        RepVal = True
                                        Exit Do
                                    End If
                                    X += 1
                                Loop
                                If RepVal = False Then
                                    cmbReplace.Items.Add(arrC(0))
                                End If
                            End If
                        Next
                        ' The first collected font is preselected so btnFindRepl has something to
                        ' act on.
                        If cmbReplace.Items.Count > 0 Then
                            cmbReplace.SelectedIndex = 0
                        End If
                    End If
                    pbStat.Value += 1
                    System.Windows.Forms.Application.DoEvents()
                End Using
            Next
            pbStat.Visible = False
            grpMT.Visible = True
            grpPL.Visible = False
            grpPoint.Visible = False
        Else
            grpMT.Visible = False
        End If
    End Sub
    <ObsoleteAttribute>
    Private Sub rbtnML_Click(sender As Object, e As EventArgs) Handles rbtnML.Click
        If rbtnML.Checked = True Then
            On Error Resume Next
            pbStat.Value = 0
            pbStat.Maximum = mleaderIds.Count
            pbStat.Visible = True
            grdData.Rows.Clear()
            grdData.Columns(4).Visible = True
            grdData.Columns(5).Visible = True
            grdData.Columns(6).Visible = True
            cmbReplace.Items.Clear()
            For Each Id As ObjectId In mleaderIds
                ' Same row layout as rbtnMT_Click, but the text fields come from the leader's
                ' MText, and fonts found there also feed cmbReplace.
                Using ml As MLeader = TryCast(Id.Open(OpenMode.ForRead), MLeader)
                    grdData.Rows.Add()
                    grdData.Rows(grdData.RowCount - 1).HeaderCell.Value = Str(grdData.RowCount)
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = ml.ObjectId.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, ")", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = ml.GeometricExtents.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ")", "")
                    Dim mS() As String = Split(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ",")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = mS(0)
                    grdData.Rows(grdData.RowCount - 1).Cells(2).Value = mS(1)
                    grdData.Rows(grdData.RowCount - 1).Cells(3).Value = mS(2)
                    grdData.Rows(grdData.RowCount - 1).Cells(4).Value = ml.MText.Text
                    grdData.Rows(grdData.RowCount - 1).Cells(5).Value = ml.MText.Contents
                    grdData.Rows(grdData.RowCount - 1).Cells(6).Value = ml.MText.TextStyleName
                    grdData.Rows(grdData.RowCount - 1).Cells(7).Value = ml.Layer.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(8).Value = ml.MText.TextHeight
                    If Mid(ml.MText.Contents, 1, 1) = "{" Then
                        Dim arrB() As String = Split(ml.MText.Contents, "\f")
                        For I = 0 To arrB.Length - 1
                            Dim arrC() As String = Split(arrB(I), "|")
                            If arrC(0) <> "{" Then
                                X = 0
                                RepVal = False
                                Do While X <> cmbReplace.Items.Count
                                    If arrC(0) = cmbReplace.Items(X) Then
                                        RepVal = True
                                        Exit Do
                                    End If
                                    X += 1
                                Loop
                                If RepVal = False Then
                                    cmbReplace.Items.Add(arrC(0))
                                End If
                            End If
                        Next
                        If cmbReplace.Items.Count > 0 Then
                            cmbReplace.SelectedIndex = 0
                        End If
                    End If
                    pbStat.Value += 1
                    System.Windows.Forms.Application.DoEvents()
                End Using
            Next
            pbStat.Visible = False
            grpMT.Visible = True
            grpPL.Visible = False
            grpPoint.Visible = False
        Else
            grpMT.Visible = False
        End If
    End Sub
    <ObsoleteAttribute>
    Private Sub rbtnPL_Click(sender As Object, e As EventArgs) Handles rbtnPL.Click
        If rbtnPL.Checked = True Then
            On Error Resume Next
            ' Cancellable listing: StopSub is reset and Cancel is shown before the loop, and
            ' Cancel is hidden again after it.
            StopSub = False
            tsCancel.Visible = True
            pbStat.Value = 0
            pbStat.Maximum = plineIds.Count
            pbStat.Visible = True
            lblRes.Visible = True

            grdData.Rows.Clear()
            grdData.Columns(4).Visible = False
            grdData.Columns(5).Visible = False
            grdData.Columns(6).Visible = False

            For Each Id As ObjectId In plineIds
                If StopSub = True Then
                    Exit For
                End If
                Using pl As Polyline = TryCast(Id.Open(OpenMode.ForRead), Polyline)
                    grdData.Rows.Add()
                    grdData.Rows(grdData.RowCount - 1).HeaderCell.Value = Str(grdData.RowCount)
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = pl.ObjectId.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, ")", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = pl.GeometricExtents.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ")", "")
                    Dim mS() As String = Split(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ",")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = mS(0)
                    grdData.Rows(grdData.RowCount - 1).Cells(2).Value = mS(1)
                    grdData.Rows(grdData.RowCount - 1).Cells(3).Value = mS(2)
                    grdData.Rows(grdData.RowCount - 1).Cells(7).Value = pl.Layer.ToString
                    ' Column 8 holds the polyline length instead of a text height; tsView uses
                    ' this column as the size of its zoom window.
                    grdData.Rows(grdData.RowCount - 1).Cells(8).Value = pl.Length
                    pbStat.Value += 1
                    ' Fraction done, shown as a percentage. For example, 25 of 200 entities gives
                    ' 0.125.
                    lblRes.Text = FormatPercent(pbStat.Value / pbStat.Maximum)
                    System.Windows.Forms.Application.DoEvents()
                End Using
            Next
            pbStat.Visible = False
            lblRes.Visible = False
            grpMT.Visible = False
            grpPL.Visible = True

            grpPoint.Visible = False
            tsCancel.Visible = False
        Else
            grpPL.Visible = False
        End If
    End Sub
    <ObsoleteAttribute>
    Private Sub rbtnText_Click(sender As Object, e As EventArgs) Handles rbtnText.Click
        If rbtnText.Checked = True Then
            On Error Resume Next
            pbStat.Value = 0

            pbStat.Maximum = textIds.Count
            pbStat.Visible = True
            grdData.Rows.Clear()
            grdData.Columns(4).Visible = True
            ' Single-line text has no raw contents, so column 5 is hidden while the text and style
            ' columns stay visible.
            grdData.Columns(5).Visible = False
            grdData.Columns(6).Visible = True

            For Each Id As ObjectId In textIds
                Using txt As DBText = TryCast(Id.Open(OpenMode.ForRead), DBText)

                    grdData.Rows.Add()
                    grdData.Rows(grdData.RowCount - 1).HeaderCell.Value = Str(grdData.RowCount)
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = txt.ObjectId.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, ")", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = txt.GeometricExtents.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ")", "")
                    Dim mS() As String = Split(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ",")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = mS(0)
                    grdData.Rows(grdData.RowCount - 1).Cells(2).Value = mS(1)
                    grdData.Rows(grdData.RowCount - 1).Cells(3).Value = mS(2)
                    grdData.Rows(grdData.RowCount - 1).Cells(4).Value = txt.TextString
                    grdData.Rows(grdData.RowCount - 1).Cells(6).Value = txt.TextStyleName
                    grdData.Rows(grdData.RowCount - 1).Cells(7).Value = txt.Layer.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(8).Value = txt.Height

                    pbStat.Value += 1
                    System.Windows.Forms.Application.DoEvents()
                End Using
            Next
            pbStat.Visible = False

            ' No option panel applies to single-line text.
            grpMT.Visible = False
            grpPL.Visible = False
            grpPoint.Visible = False
        Else
            grpMT.Visible = False
        End If
    End Sub

    <ObsoleteAttribute>
    Private Sub rbtnPoint_Click(sender As Object, e As EventArgs) Handles rbtnPoint.Click
        If rbtnPoint.Checked = True Then
            On Error Resume Next
            StopSub = False
            tsCancel.Visible = True
            pbStat.Value = 0
            pbStat.Maximum = pointIds.Count
            pbStat.Visible = True
            lblRes.Visible = True
            grdData.Rows.Clear()
            grdData.Columns(4).Visible = False
            grdData.Columns(5).Visible = False
            grdData.Columns(6).Visible = False
            For Each Id As ObjectId In pointIds
                If StopSub = True Then
                    Exit For
                End If
                Using pt As DBPoint = TryCast(Id.Open(OpenMode.ForRead), DBPoint)

                    grdData.Rows.Add()
                    grdData.Rows(grdData.RowCount - 1).HeaderCell.Value = Str(grdData.RowCount)
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = pt.ObjectId.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, ")", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = pt.GeometricExtents.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ")", "")
                    Dim mS() As String = Split(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ",")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = mS(0)
                    grdData.Rows(grdData.RowCount - 1).Cells(2).Value = mS(1)
                    grdData.Rows(grdData.RowCount - 1).Cells(3).Value = mS(2)
                    grdData.Rows(grdData.RowCount - 1).Cells(7).Value = pt.Layer.ToString
                    ' Points have no size. A 1 is stored so that tsView still zooms a 1 by 1
                    ' window at the point.
                    grdData.Rows(grdData.RowCount - 1).Cells(8).Value = 1
                    pbStat.Value += 1
                    lblRes.Text = FormatPercent(pbStat.Value / pbStat.Maximum)
                    System.Windows.Forms.Application.DoEvents()
                End Using
            Next
            pbStat.Visible = False
            lblRes.Visible = False

            grpMT.Visible = False
            ' Both the level panel and the point-style panel are shown, because txtPolyPoint can
            ' relevel points and the style controls act on points.
            grpPL.Visible = True
            grpPoint.Visible = True
            tsCancel.Visible = False
        Else
            grpPL.Visible = False
        End If
    End Sub
    <ObsoleteAttribute>
    Private Sub rbtnCircle_Click(sender As Object, e As EventArgs) Handles rbtnCircle.Click
        If rbtnCircle.Checked = True Then
            On Error Resume Next
            StopSub = False
            tsCancel.Visible = True
            pbStat.Value = 0
            pbStat.Maximum = circleIds.Count
            pbStat.Visible = True
            lblRes.Visible = True
            grdData.Rows.Clear()
            grdData.Columns(4).Visible = False
            grdData.Columns(5).Visible = False
            grdData.Columns(6).Visible = False
            For Each Id As ObjectId In circleIds
                If StopSub = True Then
                    Exit For
                End If
                Using circ As Circle = TryCast(Id.Open(OpenMode.ForRead), Circle)

                    grdData.Rows.Add()
                    grdData.Rows(grdData.RowCount - 1).HeaderCell.Value = Str(grdData.RowCount)
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = circ.ObjectId.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(0).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(0).Value, ")", "")
                    ' The position comes from the centre rather than the extents, so X, Y and Z
                    ' are the circle's centre.
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = circ.Center.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, "(", "")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = Replace(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ")", "")
                    Dim mS() As String = Split(grdData.Rows(grdData.RowCount - 1).Cells(1).Value, ",")
                    grdData.Rows(grdData.RowCount - 1).Cells(1).Value = mS(0)
                    grdData.Rows(grdData.RowCount - 1).Cells(2).Value = mS(1)
                    grdData.Rows(grdData.RowCount - 1).Cells(3).Value = mS(2)
                    grdData.Rows(grdData.RowCount - 1).Cells(7).Value = circ.Layer.ToString
                    grdData.Rows(grdData.RowCount - 1).Cells(8).Value = 1
                    pbStat.Value += 1
                    lblRes.Text = FormatPercent(pbStat.Value / pbStat.Maximum)

                    System.Windows.Forms.Application.DoEvents()
                End Using
            Next
            pbStat.Visible = False
            lblRes.Visible = False

            grpMT.Visible = False
            ' Circles get the same panels as points, since the point-style settings and point
            ' creation apply in circle mode.
            grpPL.Visible = True
            grpPoint.Visible = True
            tsCancel.Visible = False
        Else
            grpPL.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Toggle whose back colour shows its state. It takes effect only on the next find-and-replace
    ''' run.
    ''' </summary>
    Private Sub btnB_Click(sender As Object, e As EventArgs) Handles btnB.Click
        If FBold = False Then
            FBold = True
            btnB.BackColor = Color.LightBlue
        Else
            FBold = False
            btnB.BackColor = Color.White
        End If
    End Sub
    Private Sub btnI_Click(sender As Object, e As EventArgs) Handles btnI.Click
        If FItalic = False Then
            FItalic = True
            btnI.BackColor = Color.LightBlue
        Else
            FItalic = False
            btnI.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Bold and italic only matter while font replacement is on, so their buttons follow the
    ''' checkbox.
    ''' </summary>
    Private Sub chkFont_CheckedChanged(sender As Object, e As EventArgs) Handles chkFont.CheckedChanged
        btnB.Enabled = chkFont.Checked
        btnI.Enabled = chkFont.Checked
    End Sub
    ''' <summary>
    ''' Non-numeric input is replaced by Val of it, which is its leading numeric part: "12a" becomes
    ''' 12 and "abc" becomes 0. Setting Text raises this event again, and the new value then passes
    ''' the check.
    ''' </summary>
    Private Sub txtLevel_TextChanged(sender As Object, e As EventArgs) Handles txtLevel.TextChanged
        If Not IsNumeric(txtLevel.Text) Then
            txtLevel.Text = Val(txtLevel.Text)
        End If
    End Sub
    ''' <summary>
    ''' Applies txtLevel to the listed entities through COM using the id cell: points get a new Z,
    ''' and polylines get a new elevation.
    ''' </summary>
    Private Sub txtPolyPoint_Click(sender As Object, e As EventArgs) Handles txtPolyPoint.Click
        Dim point As AcadPoint
        Dim pLine As AcadLWPolyline
        Dim varCoordinates(2) As Double

        ' The bar's maximum counts all rows, including hidden ones that the loops skip, so it may
        ' stop short of 100% while the filter is on.
        pbStat.Value = 0
        pbStat.Maximum = grdData.RowCount
        pbStat.Visible = True
        lblRes.Visible = True
        If rbtnPoint.Checked = True Then
            For a = 0 To grdData.RowCount - 1
                ' Rows hidden by the layer filter keep their level.
                If grdData.Rows(a).Visible = False Then Continue For
                point = CadDoc.ObjectIdToObject(grdData.Rows(a).Cells(0).Value)
                ' X and Y come from the grid cells, not from the entity, so a point that moved
                ' after listing is put back at its listed X and Y.
                varCoordinates(0) = grdData.Rows(a).Cells(1).Value
                varCoordinates(1) = grdData.Rows(a).Cells(2).Value
                varCoordinates(2) = txtLevel.Text
                point.Coordinates = varCoordinates
                pbStat.Value = a + 1
                lblRes.Text = FormatPercent(pbStat.Value / pbStat.Maximum)
            Next
        End If
        If rbtnPL.Checked = True Then
            For b = 0 To grdData.RowCount - 1
                If grdData.Rows(b).Visible = False Then Continue For
                pLine = CadDoc.ObjectIdToObject(grdData.Rows(b).Cells(0).Value)
                pLine.Elevation = txtLevel.Text
                ' With chkExploid checked, the polyline is exploded at its new elevation into
                ' separate entities, and the original is then deleted.
                If chkExploid.Checked Then
                    pLine.Explode()
                    pLine.Delete()
                End If
                pbStat.Value = b + 1

                lblRes.Text = FormatPercent(pbStat.Value / pbStat.Maximum)
            Next
        End If
        Core.Application.ShowAlertDialog("Выполненно")
        pbStat.Visible = False
        lblRes.Visible = False
    End Sub
    ''' <summary>
    ''' PDSIZE is a document-wide system variable, so this restyles every point in the drawing, not
    ''' just the listed ones. The text is converted to Short by rounding, so "2.6" gives 3.
    ''' </summary>
    Private Sub txtPSize_TextChanged(sender As Object, e As EventArgs) Handles txtPSize.TextChanged
        If rbtnPoint.Checked = True Or rbtnCircle.Checked = True Then
            If Not IsNumeric(txtPSize.Text) Then
                txtPSize.Text = Val(txtPSize.Text)
            End If
            Dim Shir As Short = txtPSize.Text
            CadDoc.SetVariable("PDSIZE", Shir)
        End If

    End Sub
    ''' <summary>
    ''' PDMODE combines a base shape value from 0 to 4 with 32, 64 or 96 for a surrounding figure.
    ''' Indexes 0 to 4 pass through unchanged. Indexes 6 to 10 add 26 to give 32 to 36, indexes 12
    ''' to 16 add 52 to give 64 to 68, and indexes 18 to 22 add 78 to give 96 to 100. Indexes 5, 11,
    ''' 17 and any above 22 change nothing.
    ''' </summary>
    Private Sub cmbStylePoint_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStylePoint.SelectedIndexChanged
        If rbtnPoint.Checked = True Or rbtnCircle.Checked = True Then
            Select Case cmbStylePoint.SelectedIndex
                Case 0
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex)
                Case 1
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex)
                Case 2
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex)
                Case 3
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex)
                Case 4
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex)
                Case 6
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 26)
                Case 7
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 26)
                Case 8
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 26)
                Case 9
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 26)
                Case 10
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 26)
                Case 12
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 52)
                Case 13
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 52)
                Case 14
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 52)
                Case 15
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 52)
                Case 16
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 52)
                Case 18
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 78)
                Case 19
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 78)
                Case 20
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 78)
                Case 21
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 78)
                Case 22
                    CadDoc.SetVariable("PDMODE", cmbStylePoint.SelectedIndex + 78)
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Handles both the checkbox and the layer combo. With the filter on, only rows whose layer
    ''' column equals the combo text stay visible. txtPolyPoint and tsCreatPoint skip the hidden
    ''' rows.
    ''' </summary>
    Private Sub chkLayer_CheckedChanged(sender As Object, e As EventArgs) Handles chkLayer.CheckedChanged, cmbLayer.SelectedIndexChanged
        If chkLayer.Checked = False Then
            For I = 0 To grdData.RowCount - 1
                grdData.Rows(I).Visible = True
            Next
        Else
            For Z = 0 To grdData.RowCount - 1
                If grdData.Rows(Z).Cells(7).Value = cmbLayer.Text Then
                    grdData.Rows(Z).Visible = True
                Else
                    grdData.Rows(Z).Visible = False
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' In text modes, rows whose text column parses as a number turn blue. These are the rows that
    ''' tsCreatPoint turns into points, using that number as Z.
    ''' </summary>
    Private Sub grdData_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdData.CellFormatting
        If rbtnText.Checked = True Or rbtnMT.Checked = True Then
            If IsNumeric(grdData.Rows(e.RowIndex).Cells(4).Value) Then
                grdData.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Blue
            Else
                grdData.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zooms to the current row. The window runs from X, Y to X + s, Y + s, where s is column 8:
    ''' with X 100, Y 50 and height 2.5 it spans 100,50 to 102.5,52.5. Text zooms by its height,
    ''' polylines by their length, and points and circles by 1.
    ''' </summary>
    Private Sub tsView_Click(sender As Object, e As EventArgs) Handles tsView.Click
        If grdData.RowCount > 0 Then
            Dim Point1(2) As Double
            Dim Point2(2) As Double

            ' The previous highlight is cleared first, so only one object is highlighted at a
            ' time.
            If IsNothing(cadObj) = False Then cadObj.Highlight(False)
            Point1(0) = grdData.Rows(grdData.CurrentCell.RowIndex).Cells(1).Value
            Point1(1) = grdData.Rows(grdData.CurrentCell.RowIndex).Cells(2).Value
            Point1(2) = 0
            Point2(0) = Point1(0) + grdData.Rows(grdData.CurrentCell.RowIndex).Cells(8).Value
            Point2(1) = Point1(1) + grdData.Rows(grdData.CurrentCell.RowIndex).Cells(8).Value
            Point2(2) = 0
            ' Model space is made active so the zoom and the highlight are shown there.
            CadDoc.ActiveSpace = AcActiveSpace.acModelSpace
            CadDoc.Application.ZoomWindow(Point1, Point2)
            cadObj = CadDoc.ObjectIdToObject(grdData.Rows(grdData.CurrentCell.RowIndex).Cells(0).Value)
            cadObj.Highlight(True)

        Else
            MsgBox("Пустая таблица данных")
        End If
    End Sub

    ''' <summary>
    ''' Stores in lblX and lblY the offset from the current row's X, Y to a picked point. For
    ''' example, picking 110,60 against a row at 100,50 gives 10 and 10.
    ''' </summary>
    Private Sub tsAddPoint_Click(sender As Object, e As EventArgs) Handles tsAddPoint.Click
        If grdData.RowCount > 0 Then
            ' Esc makes the pick throw; the offset then stays as it was.
            Try
                varInsertionPoint = CadDoc.Utility.GetPoint(, vbCr & "Укажите координаты будущей точки")
            Catch ex As System.Runtime.InteropServices.COMException
                Exit Sub
            End Try
            If Not IsNothing(varInsertionPoint) Then
                lblX.Text = varInsertionPoint(0) - grdData.Rows(grdData.CurrentCell.RowIndex).Cells(1).Value
                lblY.Text = varInsertionPoint(1) - grdData.Rows(grdData.CurrentCell.RowIndex).Cells(2).Value
            End If
        Else
            MsgBox("Пустая таблица данных")
        End If

    End Sub

    ''' <summary>
    ''' Adds a new point in model space for each visible row that qualifies, shifted by the offset
    ''' in lblX and lblY.
    ''' </summary>
    Private Sub tsCreatPoint_Click(sender As Object, e As EventArgs) Handles tsCreatPoint.Click
        Dim vCoord(2) As Double
        For s = 0 To grdData.RowCount - 1
            ' Rows with numeric text get that number as Z. In circle mode, rows without numeric
            ' text use the listed Z from column 3 instead.
            If IsNumeric(grdData.Rows(s).Cells(4).Value) Then
                If grdData.Rows(s).Visible = True Then
                    ' Subtracting the negated label forces numeric addition: the cell and the
                    ' label both hold strings, and + between them would concatenate. With X 100
                    ' and lblX 10 this gives 110.
                    vCoord(0) = grdData.Rows(s).Cells(1).Value - (-lblX.Text)
                    vCoord(1) = grdData.Rows(s).Cells(2).Value - (-lblY.Text)
                    vCoord(2) = grdData.Rows(s).Cells(4).Value
                    CadDoc.ModelSpace.AddPoint(vCoord)
                End If
            Else
                If rbtnCircle.Checked = True Then
                    If grdData.Rows(s).Visible = True Then
                        vCoord(0) = grdData.Rows(s).Cells(1).Value - (-lblX.Text)
                        vCoord(1) = grdData.Rows(s).Cells(2).Value - (-lblY.Text)
                        vCoord(2) = grdData.Rows(s).Cells(3).Value
                        CadDoc.ModelSpace.AddPoint(vCoord)
                    End If
                End If

            End If
        Next
        ToolStrip1.Update()
        Core.Application.ShowAlertDialog("Выполненно")
    End Sub

    ''' <summary>
    ''' Enables the offset and create buttons according to the selected type. Text, multiline text
    ''' and circles get both, points get only create, and polylines and multileaders get neither.
    ''' </summary>
    Private Sub rbtnMT_CheckedChanged(sender As Object, e As EventArgs) Handles _
        rbtnPoint.CheckedChanged, rbtnMT.CheckedChanged, rbtnText.CheckedChanged, rbtnCircle.CheckedChanged,
        rbtnML.CheckedChanged, rbtnPL.CheckedChanged
        tsAddPoint.Enabled = False
        tsCreatPoint.Enabled = False
        If rbtnMT.Checked = True Then
            tsAddPoint.Enabled = True
            tsCreatPoint.Enabled = True
        End If
        If rbtnText.Checked = True Then
            tsAddPoint.Enabled = True
            tsCreatPoint.Enabled = True
        End If

        If rbtnPoint.Checked = True Then
            tsCreatPoint.Enabled = True
        End If
        If rbtnCircle.Checked = True Then
            tsAddPoint.Enabled = True
            tsCreatPoint.Enabled = True
        End If
    End Sub

    <ObsoleteAttribute>
    Private Sub tsSavePoint_Click(sender As Object, e As EventArgs) Handles tsSavePoint.Click
        StopSub = False
        tsCancel.Visible = True
        Dim sChar As String = ""
        Dim tChar As String = ""
        pbStat.Value = 0
        pbStat.Maximum = pointIds.Count
        pbStat.Visible = True
        lblRes.Visible = True
        For Each Id As ObjectId In pointIds
            If StopSub = True Then
                Exit For
            End If
            Using pt As DBPoint = TryCast(Id.Open(OpenMode.ForRead), DBPoint)
                tChar = pt.GeometricExtents.ToString
                tChar = Replace(tChar, "(", "")
                tChar = Replace(tChar, ")", "")
                Dim mS() As String = Split(tChar, ",")
                ' The first entry has no leading newline, so the file does not start with a blank
                ' line.
                If sChar = "" Then
                    ' N is the progress count plus one, taken before the bar advances; + binds
                    ' tighter than &, so the sum is computed before it is appended.
                    sChar = "Pts" & pbStat.Value + 1 & " "
                    sChar = sChar & mS(0) & " "
                    sChar = sChar & mS(1) & " "
                    sChar = sChar & mS(2)
                Else
                    sChar = sChar & vbNewLine & "Pts" & pbStat.Value + 1 & " "
                    sChar = sChar & mS(0) & " "
                    sChar = sChar & mS(1) & " "
                    sChar = sChar & mS(2)
                End If
                pbStat.Value += 1
                lblRes.Text = FormatPercent(pbStat.Value / pbStat.Maximum)
                System.Windows.Forms.Application.DoEvents()
            End Using
        Next
        ' Writes a fixed file in the Spec folder under My Documents, replacing any earlier content
        ' because append is False.
        My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Spec\Pts PENZ-пробел.txt",
                                    sChar,
                                    False)
        MsgBox("Сохранено - " & My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Spec\Pts PENZ-пробел.txt")
        pbStat.Visible = False
        lblRes.Visible = False
        tsCancel.Visible = False
    End Sub

    ''' <summary>
    ''' Only sets the flag. The running loop sees it at its next entity, because its DoEvents call
    ''' lets this click be handled mid-loop.
    ''' </summary>
    Private Sub tsCancel_Click(sender As Object, e As EventArgs) Handles tsCancel.Click
        StopSub = True
    End Sub
End Class
