<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_Main
    Inherits System.Windows.Forms.UserControl

    'UC_Main overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UC_Main))
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsRefresh = New System.Windows.Forms.ToolStripButton()
        Me.КопироватьToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.tsDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsStyle = New System.Windows.Forms.ToolStripButton()
        Me.tsResizeFormat = New System.Windows.Forms.ToolStripDropDownButton()
        Me.Х297ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Х210ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsZoom = New System.Windows.Forms.ToolStripSplitButton()
        Me.СЛистаВМодельToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.МеткаЛистаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsImportLayout = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.СправкаToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grdLayout = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpPrint = New System.Windows.Forms.GroupBox()
        Me.txtVport = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnFormat = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAngle = New System.Windows.Forms.TextBox()
        Me.btnStyle = New System.Windows.Forms.Button()
        Me.chkKlon = New System.Windows.Forms.CheckBox()
        Me.btnEdit_VP = New System.Windows.Forms.Button()
        Me.txtS = New System.Windows.Forms.TextBox()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.btnRU = New System.Windows.Forms.Button()
        Me.btnRD = New System.Windows.Forms.Button()
        Me.btnLU = New System.Windows.Forms.Button()
        Me.btnLD = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnCentr = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnLeft = New System.Windows.Forms.Button()
        Me.btnRight = New System.Windows.Forms.Button()
        Me.lblScale = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.rbtnAlb = New System.Windows.Forms.RadioButton()
        Me.rbtnKniga = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbFormat = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbStyle = New System.Windows.Forms.ComboBox()
        Me.cmbPrint = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grdVport = New System.Windows.Forms.DataGridView()
        Me.colLID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbAtrFormat = New System.Windows.Forms.ComboBox()
        Me.txtAngleBlock = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtScaleBlock = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblSampleList = New System.Windows.Forms.Label()
        Me.txtSuf = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNum = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPref = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblPasteOne = New System.Windows.Forms.Label()
        Me.picPasteOne = New System.Windows.Forms.PictureBox()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.grdLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPrint.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.grdVport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picPasteOne, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsRefresh, Me.КопироватьToolStripButton, Me.tsDelete, Me.ToolStripSeparator1, Me.tsStyle, Me.tsResizeFormat, Me.ToolStripSeparator2, Me.tsZoom, Me.tsImportLayout, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripSeparator4, Me.СправкаToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(450, 40)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsRefresh
        '
        Me.tsRefresh.AutoSize = False
        Me.tsRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsRefresh.Image = CType(resources.GetObject("tsRefresh.Image"), System.Drawing.Image)
        Me.tsRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRefresh.Name = "tsRefresh"
        Me.tsRefresh.Size = New System.Drawing.Size(35, 35)
        Me.tsRefresh.Text = "Обновить"
        '
        'КопироватьToolStripButton
        '
        Me.КопироватьToolStripButton.AutoSize = False
        Me.КопироватьToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.КопироватьToolStripButton.Image = CType(resources.GetObject("КопироватьToolStripButton.Image"), System.Drawing.Image)
        Me.КопироватьToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.КопироватьToolStripButton.Name = "КопироватьToolStripButton"
        Me.КопироватьToolStripButton.Size = New System.Drawing.Size(35, 35)
        Me.КопироватьToolStripButton.Text = "Дублировать"
        '
        'tsDelete
        '
        Me.tsDelete.AutoSize = False
        Me.tsDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDelete.Image = My.Resources.Resources.delete
        Me.tsDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDelete.Name = "tsDelete"
        Me.tsDelete.Size = New System.Drawing.Size(35, 35)
        Me.tsDelete.Text = "Удалить лист"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'tsStyle
        '
        Me.tsStyle.AutoSize = False
        Me.tsStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsStyle.Image = CType(resources.GetObject("tsStyle.Image"), System.Drawing.Image)
        Me.tsStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsStyle.Name = "tsStyle"
        Me.tsStyle.Size = New System.Drawing.Size(35, 35)
        Me.tsStyle.Text = "Изменить стиль печати выбранным листам"
        '
        'tsResizeFormat
        '
        Me.tsResizeFormat.AutoSize = False
        Me.tsResizeFormat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsResizeFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Х297ToolStripMenuItem, Me.Х210ToolStripMenuItem})
        Me.tsResizeFormat.Image = CType(resources.GetObject("tsResizeFormat.Image"), System.Drawing.Image)
        Me.tsResizeFormat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsResizeFormat.Name = "tsResizeFormat"
        Me.tsResizeFormat.Size = New System.Drawing.Size(35, 35)
        Me.tsResizeFormat.Text = "Преобразовать в А4"
        '
        'Х297ToolStripMenuItem
        '
        Me.Х297ToolStripMenuItem.Name = "Х297ToolStripMenuItem"
        Me.Х297ToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.Х297ToolStripMenuItem.Text = "210х297"
        '
        'Х210ToolStripMenuItem
        '
        Me.Х210ToolStripMenuItem.Name = "Х210ToolStripMenuItem"
        Me.Х210ToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.Х210ToolStripMenuItem.Text = "297х210"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 40)
        '
        'tsZoom
        '
        Me.tsZoom.AutoSize = False
        Me.tsZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.СЛистаВМодельToolStripMenuItem, Me.МеткаЛистаToolStripMenuItem})
        Me.tsZoom.Image = CType(resources.GetObject("tsZoom.Image"), System.Drawing.Image)
        Me.tsZoom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsZoom.Name = "tsZoom"
        Me.tsZoom.Size = New System.Drawing.Size(35, 35)
        Me.tsZoom.Text = "Показать содержимое листа в пространтве модели"
        '
        'СЛистаВМодельToolStripMenuItem
        '
        Me.СЛистаВМодельToolStripMenuItem.Name = "СЛистаВМодельToolStripMenuItem"
        Me.СЛистаВМодельToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.СЛистаВМодельToolStripMenuItem.Text = "С листа в модель"
        Me.СЛистаВМодельToolStripMenuItem.ToolTipText = "Перейти с пространства листа в пространство модели"
        '
        'МеткаЛистаToolStripMenuItem
        '
        Me.МеткаЛистаToolStripMenuItem.Name = "МеткаЛистаToolStripMenuItem"
        Me.МеткаЛистаToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.МеткаЛистаToolStripMenuItem.Text = "Метка листа"
        Me.МеткаЛистаToolStripMenuItem.ToolTipText = "Указать в модели имена листов"
        '
        'tsImportLayout
        '
        Me.tsImportLayout.AutoSize = False
        Me.tsImportLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsImportLayout.Image = CType(resources.GetObject("tsImportLayout.Image"), System.Drawing.Image)
        Me.tsImportLayout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsImportLayout.Name = "tsImportLayout"
        Me.tsImportLayout.Size = New System.Drawing.Size(35, 35)
        Me.tsImportLayout.Text = "Импортировать настройки листа"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 40)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.icon_open
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(35, 35)
        Me.ToolStripButton1.Text = "Проверить версию и пересохранить"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 40)
        '
        'СправкаToolStripButton
        '
        Me.СправкаToolStripButton.AutoSize = False
        Me.СправкаToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.СправкаToolStripButton.Image = CType(resources.GetObject("СправкаToolStripButton.Image"), System.Drawing.Image)
        Me.СправкаToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.СправкаToolStripButton.Name = "СправкаToolStripButton"
        Me.СправкаToolStripButton.Size = New System.Drawing.Size(35, 35)
        Me.СправкаToolStripButton.Text = "Спр&авка"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 40)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(450, 610)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(444, 604)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdLayout)
        Me.TabPage1.Controls.Add(Me.grpPrint)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(436, 578)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Листы"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grdLayout
        '
        Me.grdLayout.AllowUserToAddRows = False
        Me.grdLayout.AllowUserToDeleteRows = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Lime
        Me.grdLayout.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle16
        Me.grdLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdLayout.BackgroundColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdLayout.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.grdLayout.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdLayout.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column4, Me.Column3, Me.Column5, Me.Column6})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdLayout.DefaultCellStyle = DataGridViewCellStyle12
        Me.grdLayout.Location = New System.Drawing.Point(3, 3)
        Me.grdLayout.Name = "grdLayout"
        Me.grdLayout.RowHeadersWidth = 75
        Me.grdLayout.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdLayout.Size = New System.Drawing.Size(430, 397)
        Me.grdLayout.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.HeaderText = "ID"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.Column1.Visible = False
        Me.Column1.Width = 50
        '
        'Column2
        '
        Me.Column2.HeaderText = "Имя листа"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'Column4
        '
        Me.Column4.HeaderText = "Клик для перехода"
        Me.Column4.Name = "Column4"
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.Column4.Width = 75
        '
        'Column3
        '
        Me.Column3.HeaderText = "Стиль печати"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.Column3.Width = 125
        '
        'Column5
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle13
        Me.Column5.HeaderText = "№п/п"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.Column5.Visible = False
        Me.Column5.Width = 50
        '
        'Column6
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle14
        Me.Column6.HeaderText = "Полож."
        Me.Column6.Name = "Column6"
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.Column6.Width = 50
        '
        'grpPrint
        '
        Me.grpPrint.Controls.Add(Me.txtVport)
        Me.grpPrint.Controls.Add(Me.Label5)
        Me.grpPrint.Controls.Add(Me.btnFormat)
        Me.grpPrint.Controls.Add(Me.Label4)
        Me.grpPrint.Controls.Add(Me.txtAngle)
        Me.grpPrint.Controls.Add(Me.btnStyle)
        Me.grpPrint.Controls.Add(Me.chkKlon)
        Me.grpPrint.Controls.Add(Me.btnEdit_VP)
        Me.grpPrint.Controls.Add(Me.txtS)
        Me.grpPrint.Controls.Add(Me.txtY)
        Me.grpPrint.Controls.Add(Me.txtX)
        Me.grpPrint.Controls.Add(Me.btnRU)
        Me.grpPrint.Controls.Add(Me.btnRD)
        Me.grpPrint.Controls.Add(Me.btnLU)
        Me.grpPrint.Controls.Add(Me.btnLD)
        Me.grpPrint.Controls.Add(Me.btnUp)
        Me.grpPrint.Controls.Add(Me.btnCentr)
        Me.grpPrint.Controls.Add(Me.btnDown)
        Me.grpPrint.Controls.Add(Me.btnLeft)
        Me.grpPrint.Controls.Add(Me.btnRight)
        Me.grpPrint.Controls.Add(Me.lblScale)
        Me.grpPrint.Controls.Add(Me.lblY)
        Me.grpPrint.Controls.Add(Me.lblX)
        Me.grpPrint.Controls.Add(Me.rbtnAlb)
        Me.grpPrint.Controls.Add(Me.rbtnKniga)
        Me.grpPrint.Controls.Add(Me.Label3)
        Me.grpPrint.Controls.Add(Me.cmbFormat)
        Me.grpPrint.Controls.Add(Me.Label2)
        Me.grpPrint.Controls.Add(Me.Label1)
        Me.grpPrint.Controls.Add(Me.cmbStyle)
        Me.grpPrint.Controls.Add(Me.cmbPrint)
        Me.grpPrint.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpPrint.Location = New System.Drawing.Point(3, 406)
        Me.grpPrint.Name = "grpPrint"
        Me.grpPrint.Size = New System.Drawing.Size(430, 169)
        Me.grpPrint.TabIndex = 0
        Me.grpPrint.TabStop = False
        Me.grpPrint.Text = "Свойства печати"
        '
        'txtVport
        '
        Me.txtVport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVport.Location = New System.Drawing.Point(290, 145)
        Me.txtVport.Name = "txtVport"
        Me.txtVport.Size = New System.Drawing.Size(19, 20)
        Me.txtVport.TabIndex = 31
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(198, 148)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Кол-во экранов"
        '
        'btnFormat
        '
        Me.btnFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFormat.Image = CType(resources.GetObject("btnFormat.Image"), System.Drawing.Image)
        Me.btnFormat.Location = New System.Drawing.Point(311, 44)
        Me.btnFormat.Name = "btnFormat"
        Me.btnFormat.Size = New System.Drawing.Size(30, 25)
        Me.btnFormat.TabIndex = 29
        Me.btnFormat.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(347, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Угол"
        '
        'txtAngle
        '
        Me.txtAngle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAngle.Location = New System.Drawing.Point(384, 145)
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(40, 20)
        Me.txtAngle.TabIndex = 27
        Me.txtAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnStyle
        '
        Me.btnStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStyle.Image = CType(resources.GetObject("btnStyle.Image"), System.Drawing.Image)
        Me.btnStyle.Location = New System.Drawing.Point(311, 72)
        Me.btnStyle.Name = "btnStyle"
        Me.btnStyle.Size = New System.Drawing.Size(30, 25)
        Me.btnStyle.TabIndex = 26
        Me.btnStyle.UseVisualStyleBackColor = True
        '
        'chkKlon
        '
        Me.chkKlon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkKlon.AutoSize = True
        Me.chkKlon.Location = New System.Drawing.Point(341, 125)
        Me.chkKlon.Name = "chkKlon"
        Me.chkKlon.Size = New System.Drawing.Size(92, 17)
        Me.chkKlon.TabIndex = 25
        Me.chkKlon.Text = "Клонировать"
        Me.chkKlon.UseVisualStyleBackColor = True
        '
        'btnEdit_VP
        '
        Me.btnEdit_VP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit_VP.Image = CType(resources.GetObject("btnEdit_VP.Image"), System.Drawing.Image)
        Me.btnEdit_VP.Location = New System.Drawing.Point(315, 99)
        Me.btnEdit_VP.Name = "btnEdit_VP"
        Me.btnEdit_VP.Size = New System.Drawing.Size(26, 66)
        Me.btnEdit_VP.TabIndex = 24
        Me.btnEdit_VP.UseVisualStyleBackColor = True
        '
        'txtS
        '
        Me.txtS.Location = New System.Drawing.Point(117, 145)
        Me.txtS.Name = "txtS"
        Me.txtS.Size = New System.Drawing.Size(75, 20)
        Me.txtS.TabIndex = 23
        '
        'txtY
        '
        Me.txtY.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtY.Location = New System.Drawing.Point(117, 122)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(192, 20)
        Me.txtY.TabIndex = 22
        '
        'txtX
        '
        Me.txtX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtX.Location = New System.Drawing.Point(117, 99)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(192, 20)
        Me.txtX.TabIndex = 3
        '
        'btnRU
        '
        Me.btnRU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRU.Image = CType(resources.GetObject("btnRU.Image"), System.Drawing.Image)
        Me.btnRU.Location = New System.Drawing.Point(401, 16)
        Me.btnRU.Name = "btnRU"
        Me.btnRU.Size = New System.Drawing.Size(25, 25)
        Me.btnRU.TabIndex = 21
        Me.btnRU.UseVisualStyleBackColor = True
        '
        'btnRD
        '
        Me.btnRD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRD.Image = CType(resources.GetObject("btnRD.Image"), System.Drawing.Image)
        Me.btnRD.Location = New System.Drawing.Point(401, 70)
        Me.btnRD.Name = "btnRD"
        Me.btnRD.Size = New System.Drawing.Size(25, 25)
        Me.btnRD.TabIndex = 20
        Me.btnRD.UseVisualStyleBackColor = True
        '
        'btnLU
        '
        Me.btnLU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLU.Image = CType(resources.GetObject("btnLU.Image"), System.Drawing.Image)
        Me.btnLU.Location = New System.Drawing.Point(347, 16)
        Me.btnLU.Name = "btnLU"
        Me.btnLU.Size = New System.Drawing.Size(25, 25)
        Me.btnLU.TabIndex = 19
        Me.btnLU.UseVisualStyleBackColor = True
        '
        'btnLD
        '
        Me.btnLD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLD.Image = CType(resources.GetObject("btnLD.Image"), System.Drawing.Image)
        Me.btnLD.Location = New System.Drawing.Point(347, 70)
        Me.btnLD.Name = "btnLD"
        Me.btnLD.Size = New System.Drawing.Size(25, 25)
        Me.btnLD.TabIndex = 18
        Me.btnLD.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(374, 16)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(25, 25)
        Me.btnUp.TabIndex = 17
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnCentr
        '
        Me.btnCentr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCentr.Image = CType(resources.GetObject("btnCentr.Image"), System.Drawing.Image)
        Me.btnCentr.Location = New System.Drawing.Point(347, 96)
        Me.btnCentr.Name = "btnCentr"
        Me.btnCentr.Size = New System.Drawing.Size(77, 25)
        Me.btnCentr.TabIndex = 16
        Me.btnCentr.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(374, 70)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(25, 25)
        Me.btnDown.TabIndex = 15
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnLeft
        '
        Me.btnLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLeft.Image = CType(resources.GetObject("btnLeft.Image"), System.Drawing.Image)
        Me.btnLeft.Location = New System.Drawing.Point(347, 43)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(25, 25)
        Me.btnLeft.TabIndex = 14
        Me.btnLeft.UseVisualStyleBackColor = True
        '
        'btnRight
        '
        Me.btnRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRight.Image = CType(resources.GetObject("btnRight.Image"), System.Drawing.Image)
        Me.btnRight.Location = New System.Drawing.Point(401, 43)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(25, 25)
        Me.btnRight.TabIndex = 13
        Me.btnRight.UseVisualStyleBackColor = True
        '
        'lblScale
        '
        Me.lblScale.AutoSize = True
        Me.lblScale.Location = New System.Drawing.Point(63, 148)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(56, 13)
        Me.lblScale.TabIndex = 12
        Me.lblScale.Text = "Масштаб:"
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(102, 125)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(17, 13)
        Me.lblY.TabIndex = 11
        Me.lblY.Text = "Y:"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(102, 102)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(17, 13)
        Me.lblX.TabIndex = 10
        Me.lblX.Text = "X:"
        '
        'rbtnAlb
        '
        Me.rbtnAlb.AutoSize = True
        Me.rbtnAlb.Enabled = False
        Me.rbtnAlb.Location = New System.Drawing.Point(9, 123)
        Me.rbtnAlb.Name = "rbtnAlb"
        Me.rbtnAlb.Size = New System.Drawing.Size(82, 17)
        Me.rbtnAlb.TabIndex = 9
        Me.rbtnAlb.TabStop = True
        Me.rbtnAlb.Text = "Альбомная"
        Me.rbtnAlb.UseVisualStyleBackColor = True
        '
        'rbtnKniga
        '
        Me.rbtnKniga.AutoSize = True
        Me.rbtnKniga.Enabled = False
        Me.rbtnKniga.Location = New System.Drawing.Point(9, 100)
        Me.rbtnKniga.Name = "rbtnKniga"
        Me.rbtnKniga.Size = New System.Drawing.Size(70, 17)
        Me.rbtnKniga.TabIndex = 8
        Me.rbtnKniga.TabStop = True
        Me.rbtnKniga.Text = "Книжная"
        Me.rbtnKniga.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Стиль печати"
        '
        'cmbFormat
        '
        Me.cmbFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.FormattingEnabled = True
        Me.cmbFormat.Location = New System.Drawing.Point(117, 46)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(192, 21)
        Me.cmbFormat.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Формат листа"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Принтер"
        '
        'cmbStyle
        '
        Me.cmbStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStyle.FormattingEnabled = True
        Me.cmbStyle.Location = New System.Drawing.Point(117, 73)
        Me.cmbStyle.Name = "cmbStyle"
        Me.cmbStyle.Size = New System.Drawing.Size(192, 21)
        Me.cmbStyle.TabIndex = 1
        '
        'cmbPrint
        '
        Me.cmbPrint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPrint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrint.Enabled = False
        Me.cmbPrint.FormattingEnabled = True
        Me.cmbPrint.Location = New System.Drawing.Point(117, 19)
        Me.cmbPrint.Name = "cmbPrint"
        Me.cmbPrint.Size = New System.Drawing.Size(224, 21)
        Me.cmbPrint.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grdVport)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(436, 578)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Видовые экраны"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grdVport
        '
        Me.grdVport.AllowUserToAddRows = False
        Me.grdVport.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Lime
        Me.grdVport.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdVport.BackgroundColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdVport.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.grdVport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVport.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLID, Me.colName, Me.colX, Me.colY})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdVport.DefaultCellStyle = DataGridViewCellStyle7
        Me.grdVport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdVport.Location = New System.Drawing.Point(3, 3)
        Me.grdVport.Name = "grdVport"
        Me.grdVport.RowHeadersWidth = 25
        Me.grdVport.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdVport.Size = New System.Drawing.Size(430, 572)
        Me.grdVport.TabIndex = 2
        '
        'colLID
        '
        Me.colLID.HeaderText = "LayoutID"
        Me.colLID.Name = "colLID"
        Me.colLID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colLID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colName
        '
        Me.colName.HeaderText = "Имя листа"
        Me.colName.Name = "colName"
        '
        'colX
        '
        DataGridViewCellStyle8.Format = "N2"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.colX.DefaultCellStyle = DataGridViewCellStyle8
        Me.colX.HeaderText = "Центр X"
        Me.colX.Name = "colX"
        Me.colX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colY
        '
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.colY.DefaultCellStyle = DataGridViewCellStyle9
        Me.colY.HeaderText = "Центр Y"
        Me.colY.Name = "colY"
        Me.colY.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colY.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.DimGray
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(436, 578)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Блок рамки"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.cmbAtrFormat)
        Me.GroupBox3.Controls.Add(Me.txtAngleBlock)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.txtScaleBlock)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox3.Location = New System.Drawing.Point(3, 303)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(430, 102)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Параметры вставки"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 74)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Формат"
        '
        'cmbAtrFormat
        '
        Me.cmbAtrFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAtrFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAtrFormat.FormattingEnabled = True
        Me.cmbAtrFormat.Items.AddRange(New Object() {"А4 альбом_210_297", "А4 портрет_297_210", "А3 альбом_297_420", "А3 портрет_420_297", "А2 альбом_420_594", "А2 портрет_594_420", "А1 альбом_841_594", "А1 портрет_594_841"})
        Me.cmbAtrFormat.Location = New System.Drawing.Point(75, 71)
        Me.cmbAtrFormat.Name = "cmbAtrFormat"
        Me.cmbAtrFormat.Size = New System.Drawing.Size(349, 21)
        Me.cmbAtrFormat.TabIndex = 6
        '
        'txtAngleBlock
        '
        Me.txtAngleBlock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAngleBlock.Location = New System.Drawing.Point(75, 45)
        Me.txtAngleBlock.Name = "txtAngleBlock"
        Me.txtAngleBlock.Size = New System.Drawing.Size(349, 20)
        Me.txtAngleBlock.TabIndex = 5
        Me.txtAngleBlock.Text = "0"
        Me.txtAngleBlock.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(67, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Угол по ч.с."
        '
        'txtScaleBlock
        '
        Me.txtScaleBlock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtScaleBlock.Location = New System.Drawing.Point(75, 19)
        Me.txtScaleBlock.Name = "txtScaleBlock"
        Me.txtScaleBlock.Size = New System.Drawing.Size(349, 20)
        Me.txtScaleBlock.TabIndex = 3
        Me.txtScaleBlock.Text = "1"
        Me.txtScaleBlock.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Масштаб"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblSampleList)
        Me.GroupBox2.Controls.Add(Me.txtSuf)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtNum)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtPref)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox2.Location = New System.Drawing.Point(3, 180)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(430, 123)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Параметры имени блока"
        '
        'lblSampleList
        '
        Me.lblSampleList.AutoSize = True
        Me.lblSampleList.Location = New System.Drawing.Point(6, 100)
        Me.lblSampleList.Name = "lblSampleList"
        Me.lblSampleList.Size = New System.Drawing.Size(51, 13)
        Me.lblSampleList.TabIndex = 6
        Me.lblSampleList.Text = "Образец"
        '
        'txtSuf
        '
        Me.txtSuf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSuf.Location = New System.Drawing.Point(75, 71)
        Me.txtSuf.Name = "txtSuf"
        Me.txtSuf.Size = New System.Drawing.Size(349, 20)
        Me.txtSuf.TabIndex = 5
        Me.txtSuf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Суффикс"
        '
        'txtNum
        '
        Me.txtNum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNum.Location = New System.Drawing.Point(75, 45)
        Me.txtNum.Name = "txtNum"
        Me.txtNum.Size = New System.Drawing.Size(349, 20)
        Me.txtNum.TabIndex = 3
        Me.txtNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Автономер"
        '
        'txtPref
        '
        Me.txtPref.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPref.Location = New System.Drawing.Point(75, 19)
        Me.txtPref.Name = "txtPref"
        Me.txtPref.Size = New System.Drawing.Size(349, 20)
        Me.txtPref.TabIndex = 1
        Me.txtPref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Префикс"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblPasteOne)
        Me.GroupBox1.Controls.Add(Me.picPasteOne)
        Me.GroupBox1.Controls.Add(Me.lblCount)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 177)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'lblPasteOne
        '
        Me.lblPasteOne.AutoSize = True
        Me.lblPasteOne.BackColor = System.Drawing.Color.White
        Me.lblPasteOne.Location = New System.Drawing.Point(23, 68)
        Me.lblPasteOne.Name = "lblPasteOne"
        Me.lblPasteOne.Size = New System.Drawing.Size(81, 26)
        Me.lblPasteOne.TabIndex = 3
        Me.lblPasteOne.Text = "Вставить блок" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "рамки"
        Me.lblPasteOne.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picPasteOne
        '
        Me.picPasteOne.BackColor = System.Drawing.Color.White
        Me.picPasteOne.Dock = System.Windows.Forms.DockStyle.Left
        Me.picPasteOne.Image = My.Resources.Resources.рамка
        Me.picPasteOne.Location = New System.Drawing.Point(3, 16)
        Me.picPasteOne.Name = "picPasteOne"
        Me.picPasteOne.Size = New System.Drawing.Size(113, 158)
        Me.picPasteOne.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPasteOne.TabIndex = 2
        Me.picPasteOne.TabStop = False
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCount.ForeColor = System.Drawing.Color.Yellow
        Me.lblCount.Location = New System.Drawing.Point(122, 19)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(302, 150)
        Me.lblCount.TabIndex = 1
        Me.lblCount.Text = "Label6"
        '
        'UC_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "UC_Main"
        Me.Size = New System.Drawing.Size(450, 650)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPrint.ResumeLayout(False)
        Me.grpPrint.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.grdVport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picPasteOne, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents КопироватьToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents СправкаToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents grpPrint As GroupBox
    Friend WithEvents rbtnAlb As RadioButton
    Friend WithEvents rbtnKniga As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbFormat As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbStyle As ComboBox
    Friend WithEvents cmbPrint As ComboBox
    Friend WithEvents grdLayout As DataGridView
    Friend WithEvents lblY As Label
    Friend WithEvents lblX As Label
    Friend WithEvents lblScale As Label
    Friend WithEvents btnUp As Button
    Friend WithEvents btnCentr As Button
    Friend WithEvents btnDown As Button
    Friend WithEvents btnLeft As Button
    Friend WithEvents btnRight As Button
    Friend WithEvents btnRU As Button
    Friend WithEvents btnRD As Button
    Friend WithEvents btnLU As Button
    Friend WithEvents btnLD As Button
    Friend WithEvents btnEdit_VP As Button
    Friend WithEvents txtS As TextBox
    Friend WithEvents txtY As TextBox
    Friend WithEvents txtX As TextBox
    Friend WithEvents chkKlon As CheckBox
    Friend WithEvents tsImportLayout As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsStyle As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btnStyle As Button
    Friend WithEvents txtAngle As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnFormat As Button
    Friend WithEvents tsResizeFormat As ToolStripDropDownButton
    Friend WithEvents Х297ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Х210ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsDelete As ToolStripButton
    Friend WithEvents txtVport As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents tsZoom As ToolStripSplitButton
    Friend WithEvents СЛистаВМодельToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents grdVport As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewButtonColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents colLID As DataGridViewTextBoxColumn
    Friend WithEvents colName As DataGridViewTextBoxColumn
    Friend WithEvents colX As DataGridViewTextBoxColumn
    Friend WithEvents colY As DataGridViewTextBoxColumn
    Friend WithEvents МеткаЛистаToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents lblCount As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents lblSampleList As Label
    Friend WithEvents txtSuf As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtNum As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtPref As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label12 As Label
    Friend WithEvents cmbAtrFormat As ComboBox
    Friend WithEvents txtAngleBlock As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txtScaleBlock As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents picPasteOne As PictureBox
    Friend WithEvents lblPasteOne As Label
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
End Class
