<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_Montaj
    Inherits System.Windows.Forms.UserControl

    'UserControl переопределяет метод Dispose для очистки списка компонентов.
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabElements = New System.Windows.Forms.TabPage()
        Me.numMaxD = New System.Windows.Forms.NumericUpDown()
        Me.numMinD = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pnlElements = New System.Windows.Forms.Panel()
        Me.tabSetting = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grdSetting = New System.Windows.Forms.DataGridView()
        Me.colElement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBlock = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colScale = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLayer = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colVisible = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSelect = New System.Windows.Forms.ComboBox()
        Me.txtSNaim = New System.Windows.Forms.TextBox()
        Me.txtSObozn = New System.Windows.Forms.TextBox()
        Me.txtSEdin = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSMassa = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSPrim = New System.Windows.Forms.TextBox()
        Me.tabDB = New System.Windows.Forms.TabPage()
        Me.grdBD = New System.Windows.Forms.DataGridView()
        Me.cmbDB = New System.Windows.Forms.ComboBox()
        Me.tabUzel = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.lstUzel = New System.Windows.Forms.ListBox()
        Me.picUzel = New System.Windows.Forms.PictureBox()
        Me.grdStable = New System.Windows.Forms.DataGridView()
        Me.colSname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSZ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSA1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSA2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSlayer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSnaimen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSobozn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSmass = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSizm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSdiam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStip = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSvisibl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSdlina = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSmirror = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSind = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmbSelement = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsPaste = New System.Windows.Forms.ToolStripButton()
        Me.tsUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsRead = New System.Windows.Forms.ToolStripButton()
        Me.tsWrite = New System.Windows.Forms.ToolStripButton()
        Me.tsSrename = New System.Windows.Forms.ToolStripButton()
        Me.tsSdelete = New System.Windows.Forms.ToolStripButton()
        Me.tsSpic = New System.Windows.Forms.ToolStripButton()
        Me.tsSedit = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1.SuspendLayout()
        Me.tabElements.SuspendLayout()
        CType(Me.numMaxD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSetting.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tabDB.SuspendLayout()
        CType(Me.grdBD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUzel.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.picUzel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdStable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Right
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabElements)
        Me.TabControl1.Controls.Add(Me.tabSetting)
        Me.TabControl1.Controls.Add(Me.tabDB)
        Me.TabControl1.Controls.Add(Me.tabUzel)
        Me.TabControl1.Location = New System.Drawing.Point(0, 25)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(384, 596)
        Me.TabControl1.TabIndex = 0
        '
        'tabElements
        '
        Me.tabElements.BackColor = System.Drawing.Color.DimGray
        Me.tabElements.Controls.Add(Me.numMaxD)
        Me.tabElements.Controls.Add(Me.numMinD)
        Me.tabElements.Controls.Add(Me.Label9)
        Me.tabElements.Controls.Add(Me.Label8)
        Me.tabElements.Controls.Add(Me.pnlElements)
        Me.tabElements.Location = New System.Drawing.Point(4, 4)
        Me.tabElements.Name = "tabElements"
        Me.tabElements.Padding = New System.Windows.Forms.Padding(3)
        Me.tabElements.Size = New System.Drawing.Size(357, 588)
        Me.tabElements.TabIndex = 0
        Me.tabElements.Text = "Элементы монтажки"
        '
        'numMaxD
        '
        Me.numMaxD.BackColor = System.Drawing.Color.DimGray
        Me.numMaxD.ForeColor = System.Drawing.Color.White
        Me.numMaxD.Increment = New Decimal(New Integer() {25, 0, 0, 0})
        Me.numMaxD.Location = New System.Drawing.Point(219, 2)
        Me.numMaxD.Maximum = New Decimal(New Integer() {2400, 0, 0, 0})
        Me.numMaxD.Name = "numMaxD"
        Me.numMaxD.Size = New System.Drawing.Size(50, 20)
        Me.numMaxD.TabIndex = 4
        Me.numMaxD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMaxD.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'numMinD
        '
        Me.numMinD.BackColor = System.Drawing.Color.DimGray
        Me.numMinD.ForeColor = System.Drawing.Color.White
        Me.numMinD.Increment = New Decimal(New Integer() {25, 0, 0, 0})
        Me.numMinD.Location = New System.Drawing.Point(81, 2)
        Me.numMinD.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.numMinD.Name = "numMinD"
        Me.numMinD.Size = New System.Drawing.Size(50, 20)
        Me.numMinD.TabIndex = 2
        Me.numMinD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMinD.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Yellow
        Me.Label9.Location = New System.Drawing.Point(137, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Диаметр max"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Yellow
        Me.Label8.Location = New System.Drawing.Point(3, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Диаметр min"
        '
        'pnlElements
        '
        Me.pnlElements.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlElements.AutoScroll = True
        Me.pnlElements.Location = New System.Drawing.Point(3, 24)
        Me.pnlElements.Name = "pnlElements"
        Me.pnlElements.Size = New System.Drawing.Size(351, 561)
        Me.pnlElements.TabIndex = 0
        '
        'tabSetting
        '
        Me.tabSetting.BackColor = System.Drawing.Color.DimGray
        Me.tabSetting.Controls.Add(Me.TableLayoutPanel1)
        Me.tabSetting.Location = New System.Drawing.Point(4, 4)
        Me.tabSetting.Name = "tabSetting"
        Me.tabSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSetting.Size = New System.Drawing.Size(357, 588)
        Me.tabSetting.TabIndex = 2
        Me.tabSetting.Text = "Настройки"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 210.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(351, 582)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.grdSetting)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(345, 366)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Настройки"
        '
        'grdSetting
        '
        Me.grdSetting.AllowUserToAddRows = False
        Me.grdSetting.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gray
        Me.grdSetting.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdSetting.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdSetting.BackgroundColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdSetting.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdSetting.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSetting.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colElement, Me.colBlock, Me.colScale, Me.colLayer, Me.colVisible})
        Me.grdSetting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdSetting.GridColor = System.Drawing.Color.Blue
        Me.grdSetting.Location = New System.Drawing.Point(3, 16)
        Me.grdSetting.Name = "grdSetting"
        Me.grdSetting.RowHeadersWidth = 25
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.DimGray
        Me.grdSetting.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.grdSetting.Size = New System.Drawing.Size(339, 347)
        Me.grdSetting.TabIndex = 1
        '
        'colElement
        '
        Me.colElement.HeaderText = "Элемент"
        Me.colElement.Name = "colElement"
        Me.colElement.ReadOnly = True
        Me.colElement.Width = 76
        '
        'colBlock
        '
        Me.colBlock.HeaderText = "Вид блока"
        Me.colBlock.Name = "colBlock"
        Me.colBlock.Width = 65
        '
        'colScale
        '
        Me.colScale.HeaderText = "Масштаб"
        Me.colScale.Name = "colScale"
        Me.colScale.Width = 78
        '
        'colLayer
        '
        Me.colLayer.HeaderText = "Слой"
        Me.colLayer.Name = "colLayer"
        Me.colLayer.Width = 38
        '
        'colVisible
        '
        Me.colVisible.HeaderText = ""
        Me.colVisible.Name = "colVisible"
        Me.colVisible.ToolTipText = "Управление видимостью"
        Me.colVisible.Width = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox2.Location = New System.Drawing.Point(3, 375)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(345, 204)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Свойства выбранного элемента"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.cmbSelect, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtSNaim, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtSObozn, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtSEdin, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtSMassa, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label7, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.txtSPrim, 1, 5)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 6
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28449!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28449!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28449!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28449!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28449!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.57756!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(339, 185)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(3, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 26)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Обозначение"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Изменить размер"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(3, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 26)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Наименование"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 26)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Ед. изм."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbSelect
        '
        Me.cmbSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelect.FormattingEnabled = True
        Me.cmbSelect.Location = New System.Drawing.Point(113, 3)
        Me.cmbSelect.Name = "cmbSelect"
        Me.cmbSelect.Size = New System.Drawing.Size(223, 21)
        Me.cmbSelect.TabIndex = 7
        '
        'txtSNaim
        '
        Me.txtSNaim.BackColor = System.Drawing.Color.DimGray
        Me.txtSNaim.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSNaim.ForeColor = System.Drawing.Color.White
        Me.txtSNaim.Location = New System.Drawing.Point(113, 29)
        Me.txtSNaim.Name = "txtSNaim"
        Me.txtSNaim.Size = New System.Drawing.Size(223, 20)
        Me.txtSNaim.TabIndex = 8
        '
        'txtSObozn
        '
        Me.txtSObozn.BackColor = System.Drawing.Color.DimGray
        Me.txtSObozn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSObozn.ForeColor = System.Drawing.Color.White
        Me.txtSObozn.Location = New System.Drawing.Point(113, 55)
        Me.txtSObozn.Name = "txtSObozn"
        Me.txtSObozn.Size = New System.Drawing.Size(223, 20)
        Me.txtSObozn.TabIndex = 9
        '
        'txtSEdin
        '
        Me.txtSEdin.BackColor = System.Drawing.Color.DimGray
        Me.txtSEdin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSEdin.ForeColor = System.Drawing.Color.White
        Me.txtSEdin.Location = New System.Drawing.Point(113, 81)
        Me.txtSEdin.Name = "txtSEdin"
        Me.txtSEdin.Size = New System.Drawing.Size(223, 20)
        Me.txtSEdin.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(3, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 26)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Масса"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSMassa
        '
        Me.txtSMassa.BackColor = System.Drawing.Color.DimGray
        Me.txtSMassa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSMassa.ForeColor = System.Drawing.Color.White
        Me.txtSMassa.Location = New System.Drawing.Point(113, 107)
        Me.txtSMassa.Name = "txtSMassa"
        Me.txtSMassa.Size = New System.Drawing.Size(223, 20)
        Me.txtSMassa.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(3, 130)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 55)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Примечание"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSPrim
        '
        Me.txtSPrim.BackColor = System.Drawing.Color.DimGray
        Me.txtSPrim.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSPrim.ForeColor = System.Drawing.Color.White
        Me.txtSPrim.Location = New System.Drawing.Point(113, 133)
        Me.txtSPrim.Multiline = True
        Me.txtSPrim.Name = "txtSPrim"
        Me.txtSPrim.Size = New System.Drawing.Size(223, 49)
        Me.txtSPrim.TabIndex = 13
        '
        'tabDB
        '
        Me.tabDB.BackColor = System.Drawing.Color.DimGray
        Me.tabDB.Controls.Add(Me.grdBD)
        Me.tabDB.Controls.Add(Me.cmbDB)
        Me.tabDB.Location = New System.Drawing.Point(4, 4)
        Me.tabDB.Name = "tabDB"
        Me.tabDB.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDB.Size = New System.Drawing.Size(357, 588)
        Me.tabDB.TabIndex = 1
        Me.tabDB.Text = "Редактирование базы данных"
        '
        'grdBD
        '
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.grdBD.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.grdBD.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdBD.BackgroundColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdBD.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grdBD.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdBD.GridColor = System.Drawing.Color.Blue
        Me.grdBD.Location = New System.Drawing.Point(3, 24)
        Me.grdBD.Name = "grdBD"
        Me.grdBD.RowHeadersWidth = 25
        Me.grdBD.Size = New System.Drawing.Size(351, 561)
        Me.grdBD.TabIndex = 2
        '
        'cmbDB
        '
        Me.cmbDB.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDB.FormattingEnabled = True
        Me.cmbDB.Location = New System.Drawing.Point(3, 3)
        Me.cmbDB.Name = "cmbDB"
        Me.cmbDB.Size = New System.Drawing.Size(351, 21)
        Me.cmbDB.TabIndex = 0
        '
        'tabUzel
        '
        Me.tabUzel.Controls.Add(Me.TableLayoutPanel3)
        Me.tabUzel.Location = New System.Drawing.Point(4, 4)
        Me.tabUzel.Name = "tabUzel"
        Me.tabUzel.Size = New System.Drawing.Size(357, 588)
        Me.tabUzel.TabIndex = 3
        Me.tabUzel.Text = "Сохраненные узлы"
        Me.tabUzel.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.grdStable, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(357, 588)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lstUzel, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.picUzel, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 273.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(351, 273)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'lstUzel
        '
        Me.lstUzel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstUzel.FormattingEnabled = True
        Me.lstUzel.Location = New System.Drawing.Point(3, 3)
        Me.lstUzel.Name = "lstUzel"
        Me.lstUzel.Size = New System.Drawing.Size(169, 267)
        Me.lstUzel.TabIndex = 0
        '
        'picUzel
        '
        Me.picUzel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picUzel.Location = New System.Drawing.Point(178, 3)
        Me.picUzel.Name = "picUzel"
        Me.picUzel.Size = New System.Drawing.Size(170, 267)
        Me.picUzel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picUzel.TabIndex = 1
        Me.picUzel.TabStop = False
        '
        'grdStable
        '
        Me.grdStable.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStable.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.grdStable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdStable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSname, Me.colSX, Me.colSY, Me.colSZ, Me.colSS, Me.colSA1, Me.colSA2, Me.colSlayer, Me.colSnaimen, Me.colSobozn, Me.colSmass, Me.colSizm, Me.colSdiam, Me.colStip, Me.colSvisibl, Me.colSdlina, Me.colSmirror, Me.colSid, Me.colSind})
        Me.grdStable.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.grdStable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStable.Enabled = False
        Me.grdStable.Location = New System.Drawing.Point(3, 312)
        Me.grdStable.Name = "grdStable"
        Me.grdStable.RowHeadersWidth = 25
        Me.grdStable.Size = New System.Drawing.Size(351, 273)
        Me.grdStable.TabIndex = 1
        '
        'colSname
        '
        Me.colSname.HeaderText = "Имя блока"
        Me.colSname.Name = "colSname"
        Me.colSname.Width = 96
        '
        'colSX
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSX.DefaultCellStyle = DataGridViewCellStyle7
        Me.colSX.HeaderText = "X"
        Me.colSX.Name = "colSX"
        Me.colSX.Width = 40
        '
        'colSY
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSY.DefaultCellStyle = DataGridViewCellStyle8
        Me.colSY.HeaderText = "Y"
        Me.colSY.Name = "colSY"
        Me.colSY.Width = 40
        '
        'colSZ
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSZ.DefaultCellStyle = DataGridViewCellStyle9
        Me.colSZ.HeaderText = "Z"
        Me.colSZ.Name = "colSZ"
        Me.colSZ.Width = 40
        '
        'colSS
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSS.DefaultCellStyle = DataGridViewCellStyle10
        Me.colSS.HeaderText = "S"
        Me.colSS.Name = "colSS"
        Me.colSS.ToolTipText = "Масштаб"
        Me.colSS.Width = 40
        '
        'colSA1
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSA1.DefaultCellStyle = DataGridViewCellStyle11
        Me.colSA1.HeaderText = "У1"
        Me.colSA1.Name = "colSA1"
        Me.colSA1.ToolTipText = "Угол блока"
        Me.colSA1.Width = 48
        '
        'colSA2
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSA2.DefaultCellStyle = DataGridViewCellStyle12
        Me.colSA2.HeaderText = "У2"
        Me.colSA2.Name = "colSA2"
        Me.colSA2.ToolTipText = "Угол параметр"
        Me.colSA2.Width = 48
        '
        'colSlayer
        '
        Me.colSlayer.HeaderText = "Слой"
        Me.colSlayer.Name = "colSlayer"
        Me.colSlayer.Width = 61
        '
        'colSnaimen
        '
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSnaimen.DefaultCellStyle = DataGridViewCellStyle13
        Me.colSnaimen.HeaderText = "Наименование"
        Me.colSnaimen.Name = "colSnaimen"
        Me.colSnaimen.Width = 120
        '
        'colSobozn
        '
        Me.colSobozn.HeaderText = "Обозн."
        Me.colSobozn.Name = "colSobozn"
        Me.colSobozn.ToolTipText = "Обозначение"
        Me.colSobozn.Width = 73
        '
        'colSmass
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSmass.DefaultCellStyle = DataGridViewCellStyle14
        Me.colSmass.HeaderText = "М"
        Me.colSmass.Name = "colSmass"
        Me.colSmass.ToolTipText = "Масса"
        Me.colSmass.Width = 42
        '
        'colSizm
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSizm.DefaultCellStyle = DataGridViewCellStyle15
        Me.colSizm.HeaderText = "Ед. изм."
        Me.colSizm.Name = "colSizm"
        Me.colSizm.Width = 82
        '
        'colSdiam
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSdiam.DefaultCellStyle = DataGridViewCellStyle16
        Me.colSdiam.HeaderText = "Д"
        Me.colSdiam.Name = "colSdiam"
        Me.colSdiam.ToolTipText = "Диаметр"
        Me.colSdiam.Width = 42
        '
        'colStip
        '
        Me.colStip.HeaderText = "Тип"
        Me.colStip.Name = "colStip"
        Me.colStip.Width = 54
        '
        'colSvisibl
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSvisibl.DefaultCellStyle = DataGridViewCellStyle17
        Me.colSvisibl.HeaderText = "Видимость"
        Me.colSvisibl.Name = "colSvisibl"
        Me.colSvisibl.Width = 97
        '
        'colSdlina
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSdlina.DefaultCellStyle = DataGridViewCellStyle18
        Me.colSdlina.HeaderText = "Длина"
        Me.colSdlina.Name = "colSdlina"
        Me.colSdlina.Width = 70
        '
        'colSmirror
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSmirror.DefaultCellStyle = DataGridViewCellStyle19
        Me.colSmirror.HeaderText = "Зеркало"
        Me.colSmirror.Name = "colSmirror"
        Me.colSmirror.Width = 82
        '
        'colSid
        '
        Me.colSid.HeaderText = "ID"
        Me.colSid.Name = "colSid"
        Me.colSid.ReadOnly = True
        Me.colSid.Width = 45
        '
        'colSind
        '
        Me.colSind.HeaderText = "ind"
        Me.colSind.Name = "colSind"
        Me.colSind.ReadOnly = True
        Me.colSind.Width = 49
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmbSelement)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 282)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(351, 24)
        Me.Panel1.TabIndex = 2
        '
        'cmbSelement
        '
        Me.cmbSelement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbSelement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelement.FormattingEnabled = True
        Me.cmbSelement.Location = New System.Drawing.Point(0, 0)
        Me.cmbSelement.Name = "cmbSelement"
        Me.cmbSelement.Size = New System.Drawing.Size(351, 21)
        Me.cmbSelement.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.DimGray
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPaste, Me.tsUpdate, Me.tsSave, Me.ToolStripSeparator1, Me.tsRead, Me.tsWrite, Me.tsSrename, Me.tsSdelete, Me.tsSpic, Me.tsSedit})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(384, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsPaste
        '
        Me.tsPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsPaste.Enabled = False
        Me.tsPaste.Image = My.Resources.Resources.PasteHS
        Me.tsPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsPaste.Name = "tsPaste"
        Me.tsPaste.Size = New System.Drawing.Size(23, 22)
        Me.tsPaste.Text = "Вставить в таблицу"
        '
        'tsUpdate
        '
        Me.tsUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsUpdate.Enabled = False
        Me.tsUpdate.Image = My.Resources.Resources.RefreshDocViewHS
        Me.tsUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsUpdate.Name = "tsUpdate"
        Me.tsUpdate.Size = New System.Drawing.Size(23, 22)
        Me.tsUpdate.Text = "Обновить"
        '
        'tsSave
        '
        Me.tsSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSave.Enabled = False
        Me.tsSave.Image = My.Resources.Resources.saveHS
        Me.tsSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSave.Name = "tsSave"
        Me.tsSave.Size = New System.Drawing.Size(23, 22)
        Me.tsSave.Text = "Сохранить таблицу"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsRead
        '
        Me.tsRead.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsRead.Enabled = False
        Me.tsRead.Image = My.Resources.Resources.memory
        Me.tsRead.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRead.Name = "tsRead"
        Me.tsRead.Size = New System.Drawing.Size(23, 22)
        Me.tsRead.Text = "Скопировать узел"
        '
        'tsWrite
        '
        Me.tsWrite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsWrite.Enabled = False
        Me.tsWrite.Image = My.Resources.Resources.draw
        Me.tsWrite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsWrite.Name = "tsWrite"
        Me.tsWrite.Size = New System.Drawing.Size(23, 22)
        Me.tsWrite.Text = "Встатить узел"
        '
        'tsSrename
        '
        Me.tsSrename.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSrename.Image = My.Resources.Resources.Rename
        Me.tsSrename.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSrename.Name = "tsSrename"
        Me.tsSrename.Size = New System.Drawing.Size(23, 22)
        Me.tsSrename.Text = "Переименовать группу"
        '
        'tsSdelete
        '
        Me.tsSdelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSdelete.Image = My.Resources.Resources.delete
        Me.tsSdelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSdelete.Name = "tsSdelete"
        Me.tsSdelete.Size = New System.Drawing.Size(23, 22)
        Me.tsSdelete.Text = "Удалить группу"
        '
        'tsSpic
        '
        Me.tsSpic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSpic.Image = My.Resources.Resources.generic_picture
        Me.tsSpic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSpic.Name = "tsSpic"
        Me.tsSpic.Size = New System.Drawing.Size(23, 22)
        Me.tsSpic.Text = "Вставить изображение из буфера"
        '
        'tsSedit
        '
        Me.tsSedit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSedit.Image = My.Resources.Resources.preferences
        Me.tsSedit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSedit.Name = "tsSedit"
        Me.tsSedit.Size = New System.Drawing.Size(23, 22)
        Me.tsSedit.Text = "Изменить типоразмер"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.DimGray
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblID})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 624)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(384, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblID
        '
        Me.lblID.ForeColor = System.Drawing.Color.Yellow
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(22, 17)
        Me.lblID.Text = "___"
        '
        'UC_Montaj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "UC_Montaj"
        Me.Size = New System.Drawing.Size(384, 646)
        Me.TabControl1.ResumeLayout(False)
        Me.tabElements.ResumeLayout(False)
        Me.tabElements.PerformLayout()
        CType(Me.numMaxD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSetting.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.grdSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.tabDB.ResumeLayout(False)
        CType(Me.grdBD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUzel.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.picUzel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdStable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabElements As TabPage
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents tabDB As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents tabSetting As TabPage
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Label5 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents cmbSelect As ComboBox
    Friend WithEvents txtSNaim As TextBox
    Friend WithEvents txtSObozn As TextBox
    Friend WithEvents txtSEdin As TextBox
    Friend WithEvents txtSMassa As TextBox
    Friend WithEvents txtSPrim As TextBox
    Friend WithEvents grdSetting As DataGridView
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents grdBD As DataGridView
    Friend WithEvents cmbDB As ComboBox
    Friend WithEvents tsPaste As ToolStripButton
    Friend WithEvents tsUpdate As ToolStripButton
    Friend WithEvents tsSave As ToolStripButton
    Friend WithEvents pnlElements As Panel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblID As ToolStripStatusLabel
    Friend WithEvents colElement As DataGridViewTextBoxColumn
    Friend WithEvents colBlock As DataGridViewComboBoxColumn
    Friend WithEvents colScale As DataGridViewTextBoxColumn
    Friend WithEvents colLayer As DataGridViewComboBoxColumn
    Friend WithEvents colVisible As DataGridViewCheckBoxColumn
    Friend WithEvents numMinD As NumericUpDown
    Friend WithEvents Label8 As Label
    Friend WithEvents numMaxD As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents tabUzel As TabPage
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents lstUzel As ListBox
    Friend WithEvents picUzel As PictureBox
    Friend WithEvents grdStable As DataGridView
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsRead As ToolStripButton
    Friend WithEvents tsWrite As ToolStripButton
    Friend WithEvents tsSrename As ToolStripButton
    Friend WithEvents tsSdelete As ToolStripButton
    Friend WithEvents tsSpic As ToolStripButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cmbSelement As ComboBox
    Friend WithEvents tsSedit As ToolStripButton
    Friend WithEvents colSname As DataGridViewTextBoxColumn
    Friend WithEvents colSX As DataGridViewTextBoxColumn
    Friend WithEvents colSY As DataGridViewTextBoxColumn
    Friend WithEvents colSZ As DataGridViewTextBoxColumn
    Friend WithEvents colSS As DataGridViewTextBoxColumn
    Friend WithEvents colSA1 As DataGridViewTextBoxColumn
    Friend WithEvents colSA2 As DataGridViewTextBoxColumn
    Friend WithEvents colSlayer As DataGridViewTextBoxColumn
    Friend WithEvents colSnaimen As DataGridViewTextBoxColumn
    Friend WithEvents colSobozn As DataGridViewTextBoxColumn
    Friend WithEvents colSmass As DataGridViewTextBoxColumn
    Friend WithEvents colSizm As DataGridViewTextBoxColumn
    Friend WithEvents colSdiam As DataGridViewTextBoxColumn
    Friend WithEvents colStip As DataGridViewTextBoxColumn
    Friend WithEvents colSvisibl As DataGridViewTextBoxColumn
    Friend WithEvents colSdlina As DataGridViewTextBoxColumn
    Friend WithEvents colSmirror As DataGridViewTextBoxColumn
    Friend WithEvents colSid As DataGridViewTextBoxColumn
    Friend WithEvents colSind As DataGridViewTextBoxColumn
End Class
