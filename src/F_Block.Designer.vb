<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Block
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Block))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsBlock = New System.Windows.Forms.ToolStripComboBox()
        Me.tsFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblFind = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txtScale = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSelectEnt = New System.Windows.Forms.ToolStripButton()
        Me.grdBlock = New System.Windows.Forms.DataGridView()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.picGrib = New System.Windows.Forms.PictureBox()
        Me.picZadv = New System.Windows.Forms.PictureBox()
        Me.picCol = New System.Windows.Forms.PictureBox()
        Me.picKrest = New System.Windows.Forms.PictureBox()
        Me.picPG = New System.Windows.Forms.PictureBox()
        Me.picPerehod = New System.Windows.Forms.PictureBox()
        Me.picSpusk = New System.Windows.Forms.PictureBox()
        Me.picTroynik = New System.Windows.Forms.PictureBox()
        Me.picFlanecP = New System.Windows.Forms.PictureBox()
        Me.picFlanecS = New System.Windows.Forms.PictureBox()
        Me.picCapka = New System.Windows.Forms.PictureBox()
        Me.picRamka = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.grdBlock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.picGrib, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picZadv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picKrest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPerehod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSpusk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTroynik, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFlanecP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFlanecS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCapka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRamka, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsRefresh, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.tsBlock, Me.tsFind, Me.ToolStripSeparator2, Me.lblFind, Me.ToolStripSeparator3, Me.ToolStripLabel2, Me.txtScale, Me.ToolStripSeparator4, Me.tsSelectEnt})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(936, 30)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsRefresh
        '
        Me.tsRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsRefresh.Image = My.Resources.Resources.Обновить
        Me.tsRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRefresh.Name = "tsRefresh"
        Me.tsRefresh.Size = New System.Drawing.Size(23, 27)
        Me.tsRefresh.Text = "Обновить"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(84, 27)
        Me.ToolStripLabel1.Text = "Выбрать блок"
        '
        'tsBlock
        '
        Me.tsBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsBlock.Name = "tsBlock"
        Me.tsBlock.Size = New System.Drawing.Size(150, 30)
        '
        'tsFind
        '
        Me.tsFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsFind.Image = CType(resources.GetObject("tsFind.Image"), System.Drawing.Image)
        Me.tsFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsFind.Name = "tsFind"
        Me.tsFind.Size = New System.Drawing.Size(23, 27)
        Me.tsFind.Text = "Поиск блоков"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'lblFind
        '
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(88, 27)
        Me.lblFind.Text = "ToolStripLabel2"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(163, 27)
        Me.ToolStripLabel2.Text = "Масштаб блока при вставке"
        '
        'txtScale
        '
        Me.txtScale.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtScale.Name = "txtScale"
        Me.txtScale.Size = New System.Drawing.Size(50, 30)
        Me.txtScale.Text = "1"
        Me.txtScale.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 30)
        '
        'tsSelectEnt
        '
        Me.tsSelectEnt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSelectEnt.Image = CType(resources.GetObject("tsSelectEnt.Image"), System.Drawing.Image)
        Me.tsSelectEnt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSelectEnt.Name = "tsSelectEnt"
        Me.tsSelectEnt.Size = New System.Drawing.Size(23, 27)
        Me.tsSelectEnt.Text = "Выбрать блоки на чертеже"
        '
        'grdBlock
        '
        Me.grdBlock.AllowUserToAddRows = False
        Me.grdBlock.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.grdBlock.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdBlock.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdBlock.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBlock.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column8, Me.Column9, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column10, Me.Column12, Me.Column13, Me.Column14, Me.Column15, Me.Column16, Me.Column17, Me.Column11, Me.Column18, Me.Column19, Me.Column20, Me.Column21})
        Me.grdBlock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdBlock.Location = New System.Drawing.Point(3, 3)
        Me.grdBlock.Name = "grdBlock"
        Me.grdBlock.ReadOnly = True
        Me.grdBlock.RowHeadersWidth = 75
        Me.grdBlock.Size = New System.Drawing.Size(816, 420)
        Me.grdBlock.TabIndex = 1
        '
        'Column8
        '
        Me.Column8.FillWeight = 125.0!
        Me.Column8.HeaderText = "Имя прогр. / Слой"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Width = 125
        '
        'Column9
        '
        Me.Column9.FillWeight = 125.0!
        Me.Column9.HeaderText = "Имя блока"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.Width = 125
        '
        'Column1
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column1.HeaderText = "Положение X"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column2.HeaderText = "Положение Y"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column3
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column3.HeaderText = "Положение Z"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'Column4
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column4.HeaderText = "Масштаб X"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 75
        '
        'Column5
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle7
        Me.Column5.HeaderText = "Масштаб Y"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 75
        '
        'Column6
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column6.HeaderText = "Масштаб Z"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 75
        '
        'Column7
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle9
        Me.Column7.HeaderText = "Угол"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 75
        '
        'Column10
        '
        Me.Column10.FillWeight = 200.0!
        Me.Column10.HeaderText = "Атрибуты"
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.Width = 150
        '
        'Column12
        '
        Me.Column12.HeaderText = "Column12"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.Width = 150
        '
        'Column13
        '
        Me.Column13.HeaderText = "Column13"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.Width = 150
        '
        'Column14
        '
        Me.Column14.HeaderText = "Column14"
        Me.Column14.Name = "Column14"
        Me.Column14.ReadOnly = True
        Me.Column14.Width = 150
        '
        'Column15
        '
        Me.Column15.HeaderText = "Column15"
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        Me.Column15.Width = 150
        '
        'Column16
        '
        Me.Column16.HeaderText = "Column16"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.Width = 150
        '
        'Column17
        '
        Me.Column17.HeaderText = "Column17"
        Me.Column17.Name = "Column17"
        Me.Column17.ReadOnly = True
        Me.Column17.Width = 150
        '
        'Column11
        '
        Me.Column11.HeaderText = "Проба"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.Width = 150
        '
        'Column18
        '
        Me.Column18.HeaderText = "Column18"
        Me.Column18.Name = "Column18"
        Me.Column18.ReadOnly = True
        '
        'Column19
        '
        Me.Column19.HeaderText = "Column19"
        Me.Column19.Name = "Column19"
        Me.Column19.ReadOnly = True
        '
        'Column20
        '
        Me.Column20.HeaderText = "Column20"
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        '
        'Column21
        '
        Me.Column21.HeaderText = "Column21"
        Me.Column21.Name = "Column21"
        Me.Column21.ReadOnly = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatus, Me.pbStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 488)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(936, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsStatus
        '
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(120, 17)
        Me.tsStatus.Text = "ToolStripStatusLabel1"
        Me.tsStatus.Visible = False
        '
        'pbStatus
        '
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(100, 16)
        Me.pbStatus.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.picGrib, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.picZadv, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.picCol, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.picKrest, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.picPG, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.picPerehod, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.picSpusk, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.picTroynik, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.picFlanecP, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.picFlanecS, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.picCapka, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.picRamka, 0, 11)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 30)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(100, 458)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'picGrib
        '
        Me.picGrib.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picGrib.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picGrib.Enabled = False
        Me.picGrib.Image = CType(resources.GetObject("picGrib.Image"), System.Drawing.Image)
        Me.picGrib.Location = New System.Drawing.Point(3, 3)
        Me.picGrib.Name = "picGrib"
        Me.picGrib.Size = New System.Drawing.Size(94, 32)
        Me.picGrib.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGrib.TabIndex = 0
        Me.picGrib.TabStop = False
        Me.picGrib.Tag = "Гребёнка"
        '
        'picZadv
        '
        Me.picZadv.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picZadv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picZadv.Enabled = False
        Me.picZadv.Image = CType(resources.GetObject("picZadv.Image"), System.Drawing.Image)
        Me.picZadv.InitialImage = CType(resources.GetObject("picZadv.InitialImage"), System.Drawing.Image)
        Me.picZadv.Location = New System.Drawing.Point(3, 41)
        Me.picZadv.Name = "picZadv"
        Me.picZadv.Size = New System.Drawing.Size(94, 32)
        Me.picZadv.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picZadv.TabIndex = 1
        Me.picZadv.TabStop = False
        Me.picZadv.Tag = "Задвижка 30ч39р"
        '
        'picCol
        '
        Me.picCol.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picCol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picCol.Enabled = False
        Me.picCol.Image = CType(resources.GetObject("picCol.Image"), System.Drawing.Image)
        Me.picCol.Location = New System.Drawing.Point(3, 79)
        Me.picCol.Name = "picCol"
        Me.picCol.Size = New System.Drawing.Size(94, 32)
        Me.picCol.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCol.TabIndex = 2
        Me.picCol.TabStop = False
        Me.picCol.Tag = "Колодец"
        '
        'picKrest
        '
        Me.picKrest.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picKrest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picKrest.Enabled = False
        Me.picKrest.Image = CType(resources.GetObject("picKrest.Image"), System.Drawing.Image)
        Me.picKrest.Location = New System.Drawing.Point(3, 117)
        Me.picKrest.Name = "picKrest"
        Me.picKrest.Size = New System.Drawing.Size(94, 32)
        Me.picKrest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picKrest.TabIndex = 3
        Me.picKrest.TabStop = False
        Me.picKrest.Tag = "Крест стальной"
        '
        'picPG
        '
        Me.picPG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPG.Enabled = False
        Me.picPG.Image = CType(resources.GetObject("picPG.Image"), System.Drawing.Image)
        Me.picPG.Location = New System.Drawing.Point(3, 155)
        Me.picPG.Name = "picPG"
        Me.picPG.Size = New System.Drawing.Size(94, 32)
        Me.picPG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPG.TabIndex = 4
        Me.picPG.TabStop = False
        Me.picPG.Tag = "ПГ"
        '
        'picPerehod
        '
        Me.picPerehod.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPerehod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPerehod.Enabled = False
        Me.picPerehod.Image = CType(resources.GetObject("picPerehod.Image"), System.Drawing.Image)
        Me.picPerehod.Location = New System.Drawing.Point(3, 193)
        Me.picPerehod.Name = "picPerehod"
        Me.picPerehod.Size = New System.Drawing.Size(94, 32)
        Me.picPerehod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPerehod.TabIndex = 5
        Me.picPerehod.TabStop = False
        Me.picPerehod.Tag = "Переход"
        '
        'picSpusk
        '
        Me.picSpusk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSpusk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picSpusk.Enabled = False
        Me.picSpusk.Image = CType(resources.GetObject("picSpusk.Image"), System.Drawing.Image)
        Me.picSpusk.Location = New System.Drawing.Point(3, 231)
        Me.picSpusk.Name = "picSpusk"
        Me.picSpusk.Size = New System.Drawing.Size(94, 32)
        Me.picSpusk.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSpusk.TabIndex = 6
        Me.picSpusk.TabStop = False
        Me.picSpusk.Tag = "Спускной"
        '
        'picTroynik
        '
        Me.picTroynik.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picTroynik.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picTroynik.Enabled = False
        Me.picTroynik.Image = CType(resources.GetObject("picTroynik.Image"), System.Drawing.Image)
        Me.picTroynik.Location = New System.Drawing.Point(3, 269)
        Me.picTroynik.Name = "picTroynik"
        Me.picTroynik.Size = New System.Drawing.Size(94, 32)
        Me.picTroynik.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picTroynik.TabIndex = 7
        Me.picTroynik.TabStop = False
        Me.picTroynik.Tag = "Тройник стальной"
        '
        'picFlanecP
        '
        Me.picFlanecP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picFlanecP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFlanecP.Enabled = False
        Me.picFlanecP.Image = CType(resources.GetObject("picFlanecP.Image"), System.Drawing.Image)
        Me.picFlanecP.Location = New System.Drawing.Point(3, 307)
        Me.picFlanecP.Name = "picFlanecP"
        Me.picFlanecP.Size = New System.Drawing.Size(94, 32)
        Me.picFlanecP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFlanecP.TabIndex = 8
        Me.picFlanecP.TabStop = False
        Me.picFlanecP.Tag = "Фланец ПЭ"
        '
        'picFlanecS
        '
        Me.picFlanecS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picFlanecS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFlanecS.Enabled = False
        Me.picFlanecS.Image = CType(resources.GetObject("picFlanecS.Image"), System.Drawing.Image)
        Me.picFlanecS.Location = New System.Drawing.Point(3, 345)
        Me.picFlanecS.Name = "picFlanecS"
        Me.picFlanecS.Size = New System.Drawing.Size(94, 32)
        Me.picFlanecS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFlanecS.TabIndex = 9
        Me.picFlanecS.TabStop = False
        Me.picFlanecS.Tag = "Фланец стальной"
        '
        'picCapka
        '
        Me.picCapka.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picCapka.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picCapka.Enabled = False
        Me.picCapka.Image = CType(resources.GetObject("picCapka.Image"), System.Drawing.Image)
        Me.picCapka.Location = New System.Drawing.Point(3, 383)
        Me.picCapka.Name = "picCapka"
        Me.picCapka.Size = New System.Drawing.Size(94, 32)
        Me.picCapka.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCapka.TabIndex = 10
        Me.picCapka.TabStop = False
        Me.picCapka.Tag = "Цапковая головка"
        '
        'picRamka
        '
        Me.picRamka.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picRamka.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picRamka.Enabled = False
        Me.picRamka.Image = CType(resources.GetObject("picRamka.Image"), System.Drawing.Image)
        Me.picRamka.Location = New System.Drawing.Point(3, 421)
        Me.picRamka.Name = "picRamka"
        Me.picRamka.Size = New System.Drawing.Size(94, 34)
        Me.picRamka.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picRamka.TabIndex = 11
        Me.picRamka.TabStop = False
        Me.picRamka.Tag = "Форматы"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(106, 33)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(830, 452)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdBlock)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(822, 426)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Количество элементов"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(822, 426)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Готовые блоки"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'F_Block
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(936, 510)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "F_Block"
        Me.Text = "Поиск и отображение динамических блоков"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.grdBlock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.picGrib, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picZadv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picKrest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPerehod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSpusk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTroynik, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFlanecP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFlanecS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCapka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRamka, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsBlock As ToolStripComboBox
    Friend WithEvents grdBlock As DataGridView
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblFind As ToolStripLabel
    Friend WithEvents tsStatus As ToolStripStatusLabel
    Friend WithEvents pbStatus As ToolStripProgressBar
    Friend WithEvents tsFind As ToolStripButton
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents Column13 As DataGridViewTextBoxColumn
    Friend WithEvents Column14 As DataGridViewTextBoxColumn
    Friend WithEvents Column15 As DataGridViewTextBoxColumn
    Friend WithEvents Column16 As DataGridViewTextBoxColumn
    Friend WithEvents Column17 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents Column18 As DataGridViewTextBoxColumn
    Friend WithEvents Column19 As DataGridViewTextBoxColumn
    Friend WithEvents Column20 As DataGridViewTextBoxColumn
    Friend WithEvents Column21 As DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents picGrib As PictureBox
    Friend WithEvents picZadv As PictureBox
    Friend WithEvents picCol As PictureBox
    Friend WithEvents picKrest As PictureBox
    Friend WithEvents picPG As PictureBox
    Friend WithEvents picPerehod As PictureBox
    Friend WithEvents picSpusk As PictureBox
    Friend WithEvents picTroynik As PictureBox
    Friend WithEvents picFlanecP As PictureBox
    Friend WithEvents picFlanecS As PictureBox
    Friend WithEvents picCapka As PictureBox
    Friend WithEvents picRamka As PictureBox
    Friend WithEvents tsRefresh As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents txtScale As ToolStripTextBox
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsSelectEnt As ToolStripButton
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
End Class
