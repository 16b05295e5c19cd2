' Lists the dynamic block definitions of the active AutoCAD drawing and collects every insert of a
' chosen block into a grid, showing position, scale, rotation and dynamic property values.
' Double-clicking a row zooms to that insert, and clicking a picture box places a known block in
' model space. On load the form fetches the application, then Refresh_Load opens a named selection
' set that tsFind_Click reuses for each search and FormClosing deletes. Grid columns 9 to 20 hold
' dynamic properties, and a column stays visible only while its header text is non-empty, so every
' refresh or search blanks those headers first.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.ApplicationServices

Public Class F_Block
#Region "Global Objects"
    Dim acApp As AcadApplication
    Dim CadDoc As AcadDocument
    Dim CadSelectionSet As AcadSelectionSet
    ''' <summary>
    ''' Numeric suffix for the selection set name, raised on each refresh so the name differs from
    ''' one already added to SelectionSets: SpecBlockSelect1, then SpecBlockSelect2, and so on.
    ''' </summary>
    Dim SelectCount As Integer = 1
#End Region

#Region "Global Variables"
    ''' <summary>
    ''' Loop index over the drawing's block definitions in Refresh_Load.
    ''' </summary>
    Dim X As Integer
    ''' <summary>
    ''' Next grid column for a dynamic property value in tsFind_Click, later reused as the index of
    ''' the column-visibility pass.
    ''' </summary>
    Dim Y As Integer
#End Region

#Region "Global Functions"
    ''' <summary>
    ''' DoubleBuffered is a protected member of Control, so it is set through reflection; it cuts
    ''' flicker while rows are added one by one.
    ''' </summary>
    Public Shared Sub SetDoubleBuffered(ByVal control As Control)
        GetType(Control).InvokeMember("DoubleBuffered", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.SetProperty, Nothing, control, New Object() {True})
    End Sub
#End Region

    Private Sub F_Block_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetDoubleBuffered(grdBlock)
        ' Must be set before Refresh_Load, which reads ActiveDocument from it.
        acApp = Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication
        Refresh_Load()
    End Sub

#Region "Refresh"
    Private Sub Refresh_Load()
        ' Any failing statement below is skipped silently; for example, if adding the selection
        ' set fails, CadSelectionSet keeps whatever it held before.
        On Error Resume Next
        CadDoc = acApp.ActiveDocument
        CadSelectionSet = CadDoc.SelectionSets.Add("SpecBlockSelect" & SelectCount)
        SelectCount += 1

        ' All pictures start disabled and flat, so only those whose block exists in this drawing
        ' become clickable below.
        picCapka.Enabled = False
        picCapka.BorderStyle = BorderStyle.None
        picCol.Enabled = False
        picCol.BorderStyle = BorderStyle.None
        picFlanecP.Enabled = False
        picFlanecP.BorderStyle = BorderStyle.None
        picFlanecS.Enabled = False
        picFlanecS.BorderStyle = BorderStyle.None
        picGrib.Enabled = False
        picGrib.BorderStyle = BorderStyle.None
        picKrest.Enabled = False
        picKrest.BorderStyle = BorderStyle.None
        picPerehod.Enabled = False
        picPerehod.BorderStyle = BorderStyle.None
        picPG.Enabled = False
        picPG.BorderStyle = BorderStyle.None
        picRamka.Enabled = False
        picRamka.BorderStyle = BorderStyle.None
        picSpusk.Enabled = False
        picSpusk.BorderStyle = BorderStyle.None
        picTroynik.Enabled = False
        picTroynik.BorderStyle = BorderStyle.None
        picZadv.Enabled = False
        picZadv.BorderStyle = BorderStyle.None

        X = 0
        tsBlock.Items.Clear()

        ' Walks the Blocks collection by index from 0 to Count-1 and offers only dynamic
        ' definitions in the dropdown.
        Do Until X = CadDoc.Blocks.Count
            If CadDoc.Blocks.Item(X).IsDynamicBlock Then
                tsBlock.Items.Add(CadDoc.Blocks.Item(X).Name)

                ' Exact name match: a picture gets enabled with a sunken border only when a
                ' dynamic definition of that name exists; a non-dynamic definition with the same
                ' name leaves it disabled.
                Select Case CadDoc.Blocks.Item(X).Name
                    Case "Гребёнка"
                        picGrib.Enabled = True
                        picGrib.BorderStyle = BorderStyle.Fixed3D
                    Case "Задвижка 30ч39р"
                        picZadv.Enabled = True
                        picZadv.BorderStyle = BorderStyle.Fixed3D
                    Case "Колодец"
                        picCol.Enabled = True
                        picCol.BorderStyle = BorderStyle.Fixed3D
                    Case "Крест стальной"
                        picKrest.Enabled = True
                        picKrest.BorderStyle = BorderStyle.Fixed3D
                    Case "ПГ"
                        picPG.Enabled = True
                        picPG.BorderStyle = BorderStyle.Fixed3D
                    Case "Переход"
                        picPerehod.Enabled = True
                        picPerehod.BorderStyle = BorderStyle.Fixed3D
                    Case "Спускной"
                        picSpusk.Enabled = True
                        picSpusk.BorderStyle = BorderStyle.Fixed3D
                    Case "Тройник стальной"
                        picTroynik.Enabled = True
                        picTroynik.BorderStyle = BorderStyle.Fixed3D
                    Case "Фланец ПЭ"
                        picFlanecP.Enabled = True
                        picFlanecP.BorderStyle = BorderStyle.Fixed3D
                    Case "Фланец стальной"
                        picFlanecS.Enabled = True
                        picFlanecS.BorderStyle = BorderStyle.Fixed3D
                    Case "Цапковая головка"
                        picCapka.Enabled = True
                        picCapka.BorderStyle = BorderStyle.Fixed3D
                    Case "Форматы"
                        picRamka.Enabled = True
                        picRamka.BorderStyle = BorderStyle.Fixed3D
                End Select
            End If

            X = X + 1
        Loop

        tsBlock.Sorted = True
        lblFind.Text = ""
        ' Blank headers make the visibility pass in tsFind_Click hide these columns until a search
        ' fills them.
        grdBlock.Columns(9).HeaderText = ""
        grdBlock.Columns(10).HeaderText = ""
        grdBlock.Columns(11).HeaderText = ""
        grdBlock.Columns(12).HeaderText = ""
        grdBlock.Columns(13).HeaderText = ""
        grdBlock.Columns(14).HeaderText = ""
        grdBlock.Columns(15).HeaderText = ""
        grdBlock.Columns(16).HeaderText = ""
        grdBlock.Columns(17).HeaderText = ""
        grdBlock.Columns(18).HeaderText = ""
        grdBlock.Columns(19).HeaderText = ""
        grdBlock.Columns(20).HeaderText = ""
    End Sub

    Private Sub tsRefresh_Click(sender As Object, e As EventArgs) Handles tsRefresh.Click
        Refresh_Load()
    End Sub
#End Region

#Region "Поиск блоков"
    Private Sub tsFind_Click(sender As Object, e As EventArgs) Handles tsFind.Click
        ' Regenerates the drawing by sending the command text with a carriage return before
        ' selecting.
        CadDoc.SendCommand("РЕГЕН" & vbCr)

        ' One-entry filter: group code 0 (entity type) equal to INSERT limits the selection to
        ' block references.
        Dim GroupCode(0) As Short
        Dim DataValue(0) As Object

        ' An empty block choice ends the search with a message before the selection set is
        ' touched.
        If tsBlock.Text <> "" Then
            GroupCode(0) = 0
            DataValue(0) = "INSERT"
        Else
            MsgBox("Блок не выбран, продолжеие не возможно", MsgBoxStyle.Critical, "Сбор данных")
            Exit Sub
        End If

        CadSelectionSet.Clear()
        ' Selects across the whole drawing; the EffectiveName check below narrows the result to
        ' the chosen block, so anonymous copies made by dynamic blocks still match their
        ' definition name.
        CadSelectionSet.Select(AcSelect.acSelectionSetAll, , , GroupCode, DataValue)

        ' This count covers every insert found, not only those of the chosen block.
        lblFind.Text = "Всего блоков на слое " & CadSelectionSet.Count
        pbStatus.Visible = True
        tsStatus.Text = "Чтение данных блоков"
        tsStatus.Visible = True
        pbStatus.Value = 0
        pbStatus.Maximum = CadSelectionSet.Count

        ' Rows and dynamic headers are cleared so columns from a previously searched block do not
        ' linger.
        grdBlock.Rows.Clear()
        grdBlock.Columns(9).HeaderText = ""
        grdBlock.Columns(10).HeaderText = ""
        grdBlock.Columns(11).HeaderText = ""
        grdBlock.Columns(12).HeaderText = ""
        grdBlock.Columns(13).HeaderText = ""
        grdBlock.Columns(14).HeaderText = ""
        grdBlock.Columns(15).HeaderText = ""
        grdBlock.Columns(16).HeaderText = ""
        grdBlock.Columns(17).HeaderText = ""
        grdBlock.Columns(18).HeaderText = ""
        grdBlock.Columns(19).HeaderText = ""
        grdBlock.Columns(20).HeaderText = ""

        For i As Integer = 0 To CadSelectionSet.Count - 1
            Dim acadBlkRef As AcadBlockReference = CadSelectionSet.Item(i)
            If acadBlkRef.EffectiveName = tsBlock.Text Then
                grdBlock.Rows.Add()
                ' The row header shows the 1-based row number; Str puts a leading space before
                ' positive numbers.
                grdBlock.Rows(grdBlock.RowCount - 1).HeaderCell.Value = Str(grdBlock.RowCount)
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(0).Value = acadBlkRef.ObjectID
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(1).Value = acadBlkRef.EffectiveName
                ' Coordinates get two decimals with digit grouping turned off, so IsNumeric in the
                ' double-click handler can read them back, e.g. 12345.678 becomes "12345.68".
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(2).Value = FormatNumber(acadBlkRef.InsertionPoint(0), 2, TriState.UseDefault, TriState.UseDefault, TriState.False)
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(3).Value = FormatNumber(acadBlkRef.InsertionPoint(1), 2, TriState.UseDefault, TriState.UseDefault, TriState.False)
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(4).Value = FormatNumber(acadBlkRef.InsertionPoint(2), 2, TriState.UseDefault, TriState.UseDefault, TriState.False)
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(5).Value = acadBlkRef.XScaleFactor
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(6).Value = acadBlkRef.YScaleFactor
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(7).Value = acadBlkRef.ZScaleFactor
                ' Rotation is stored in radians; pi/2 becomes 90.00.
                grdBlock.Rows(grdBlock.RowCount - 1).Cells(8).Value = FormatNumber(acadBlkRef.Rotation * 180 / Math.PI, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                With acadBlkRef
                    If .IsDynamicBlock Then
                        Dim acadDynProperties
                        acadDynProperties = .GetDynamicBlockProperties
                        ' Dynamic values start at column 9, and each non-array property takes the
                        ' next column.
                        Y = 9
                        Dim j As Integer
                        For j = LBound(acadDynProperties) To UBound(acadDynProperties)
                            Dim acadProperty As AcadDynamicBlockReferenceProperty
                            acadProperty = acadDynProperties(j)
                            ' Array-valued properties are skipped and use no column; headers are
                            ' overwritten by each matching row's property names.
                            If Not IsArray(acadProperty.Value) Then
                                grdBlock.Rows(grdBlock.RowCount - 1).Cells(Y).Value = acadProperty.Value
                                grdBlock.Columns(Y).HeaderText = acadProperty.PropertyName
                                ' Names longer than four characters that begin with "Угол" are
                                ' treated as radians and shown in degrees, e.g. 0.5236 becomes
                                ' 30.00; a name of exactly those four characters is left
                                ' unconverted.
                                If Len(acadProperty.PropertyName) > 4 Then
                                    If Mid(acadProperty.PropertyName, 1, 4) = "Угол" Then
                                        grdBlock.Rows(grdBlock.RowCount - 1).Cells(Y).Value = FormatNumber((grdBlock.Rows(grdBlock.RowCount - 1).Cells(Y).Value * 180) / Math.PI, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                                    End If
                                End If
                                Y = Y + 1
                            End If
                        Next
                    End If
                End With
            End If
            ' DoEvents keeps the form and progress bar painting during long scans, and it also
            ' lets other form events run in the middle of the loop.
            pbStatus.Value = i
            Windows.Forms.Application.DoEvents()
        Next

        lblFind.Text = lblFind.Text + ". Выбрано - " & grdBlock.RowCount

        ' Every column whose header is blank is hidden, and the rest are shown.
        Y = 0
        While Y <> grdBlock.ColumnCount
            If grdBlock.Columns(Y).HeaderText = "" Then
                grdBlock.Columns(Y).Visible = False
            Else
                grdBlock.Columns(Y).Visible = True
            End If
            Y = Y + 1
        End While

        ' Empties the reused selection set so the next search starts from nothing.
        CadSelectionSet.Clear()
        tsStatus.Visible = False
        pbStatus.Visible = False
    End Sub
#End Region

#Region "Zoom DoubleClick"
    Private Sub grdBlock_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdBlock.CellDoubleClick
        Try
            ' Zooms only when the layout is named Model and the X, Y and X-scale cells are
            ' numeric. The window is a square of half-width 15 times the X scale around the
            ' insertion point: X 100, Y 200, scale 2 gives (70,170) to (130,230). Because And
            ' evaluates every operand, a header double-click (row -1) throws and lands in the
            ' Catch.
            If CadDoc.ActiveLayout.Name = "Model" And _
                IsNumeric(grdBlock.Rows(e.RowIndex).Cells(2).Value) And _
                IsNumeric(grdBlock.Rows(e.RowIndex).Cells(3).Value) And _
                IsNumeric(grdBlock.Rows(e.RowIndex).Cells(5).Value) Then
                Dim PT1(2) As Double, PT2(2) As Double
                PT1(0) = grdBlock.Rows(e.RowIndex).Cells(2).Value - (15 * grdBlock.Rows(e.RowIndex).Cells(5).Value)
                PT1(1) = grdBlock.Rows(e.RowIndex).Cells(3).Value - (15 * grdBlock.Rows(e.RowIndex).Cells(5).Value)
                PT1(2) = 0

                PT2(0) = grdBlock.Rows(e.RowIndex).Cells(2).Value + (15 * grdBlock.Rows(e.RowIndex).Cells(5).Value)
                PT2(1) = grdBlock.Rows(e.RowIndex).Cells(3).Value + (15 * grdBlock.Rows(e.RowIndex).Cells(5).Value)
                PT2(2) = 0

                CadDoc.Application.ZoomWindow(PT1, PT2)
            Else
                CadDoc.Utility.Prompt("Возможно координаты не число или Model не активна")
            End If
        Catch ex As Exception
            ' Errors are echoed to the AutoCAD command line rather than shown in a dialog.
            CadDoc.Utility.Prompt(ex.Message)
        End Try
    End Sub
#End Region

#Region "Добавление блока"
    ''' <summary>
    ''' Asks for the insertion point first; InitializeUserInput(1) refuses an empty Enter response,
    ''' so GetPoint returns a point or raises an error.
    ''' </summary>
    Public Sub InsertBlock(BlockName As String)
        Dim CadUtil As AcadUtility
        Dim InsPoint
        Dim Scale As Decimal

        CadUtil = CadDoc.Utility
        With CadUtil
            .InitializeUserInput(1)
            InsPoint = .GetPoint(, vbCr & "Укажите место вставки: ")
        End With

        ' From here on, errors are ignored. A scale text of 0 means scale 1, and any other number
        ' is used for X, Y and Z alike. The block goes into ModelSpace with rotation 0, whatever
        ' layout is active.
        On Error Resume Next
        If txtScale.Text = 0 Then
            Scale = 1
        Else
            Scale = txtScale.Text
        End If
        CadDoc.ModelSpace.InsertBlock(InsPoint, BlockName, Scale, Scale, Scale, 0)
    End Sub

    ''' <summary>
    ''' Each picture's Tag holds the block name passed to InsertBlock; exceptions, such as the one
    ''' raised when the point prompt is cancelled before error suppression begins, are swallowed.
    ''' Every picture handler below follows this pattern.
    ''' </summary>
    Private Sub picGrib_Click(sender As Object, e As EventArgs) Handles picGrib.Click
        Try
            InsertBlock(picGrib.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picZadv_Click(sender As Object, e As EventArgs) Handles picZadv.Click
        Try
            InsertBlock(picZadv.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picCol_Click(sender As Object, e As EventArgs) Handles picCol.Click
        Try
            InsertBlock(picCol.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picKrest_Click(sender As Object, e As EventArgs) Handles picKrest.Click
        Try
            InsertBlock(picKrest.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picPG_Click(sender As Object, e As EventArgs) Handles picPG.Click
        Try
            InsertBlock(picPG.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picPerehod_Click(sender As Object, e As EventArgs) Handles picPerehod.Click
        Try
            InsertBlock(picPerehod.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picSpusk_Click(sender As Object, e As EventArgs) Handles picSpusk.Click
        Try
            InsertBlock(picSpusk.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picTroynik_Click(sender As Object, e As EventArgs) Handles picTroynik.Click
        Try
            InsertBlock(picTroynik.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picFlanecP_Click(sender As Object, e As EventArgs) Handles picFlanecP.Click
        Try
            InsertBlock(picFlanecP.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picFlanecS_Click(sender As Object, e As EventArgs) Handles picFlanecS.Click
        Try
            InsertBlock(picFlanecS.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picCapka_Click(sender As Object, e As EventArgs) Handles picCapka.Click
        Try
            InsertBlock(picCapka.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub picRamka_Click(sender As Object, e As EventArgs) Handles picRamka.Click
        Try
            InsertBlock(picRamka.Tag)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Form Closing"
    ''' <summary>
    ''' Removes the current named selection set from the drawing when the form closes, if one was
    ''' created.
    ''' </summary>
    Private Sub F_Block_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If CadSelectionSet IsNot Nothing Then
            CadSelectionSet.Delete()
        End If
    End Sub
#End Region

#Region "txtScale_TextChanged"
    ''' <summary>
    ''' Non-numeric text is replaced by its leading numeric value, e.g. "12abc" becomes "12" and
    ''' "abc" becomes "0". The new text raises TextChanged again, but it is numeric, so the
    ''' replacement stops there.
    ''' </summary>
    Private Sub txtScale_TextChanged(sender As Object, e As EventArgs) Handles txtScale.TextChanged
        If Not IsNumeric(txtScale.Text) Then
            txtScale.Text = Val(txtScale.Text)
        End If
    End Sub
#End Region

End Class
