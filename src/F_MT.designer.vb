<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_MT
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblRes = New System.Windows.Forms.Label()
        Me.grpPoint = New System.Windows.Forms.GroupBox()
        Me.txtPSize = New System.Windows.Forms.TextBox()
        Me.cmbStylePoint = New System.Windows.Forms.ComboBox()
        Me.grpPL = New System.Windows.Forms.GroupBox()
        Me.txtPolyPoint = New System.Windows.Forms.Button()
        Me.chkExploid = New System.Windows.Forms.CheckBox()
        Me.txtLevel = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpMT = New System.Windows.Forms.GroupBox()
        Me.chkFont = New System.Windows.Forms.CheckBox()
        Me.btnSbrosMT = New System.Windows.Forms.Button()
        Me.btnI = New System.Windows.Forms.Button()
        Me.btnB = New System.Windows.Forms.Button()
        Me.Gruppa = New System.Windows.Forms.GroupBox()
        Me.cmbReplace = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbFont = New System.Windows.Forms.ComboBox()
        Me.btnFindRepl = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbtnCircle = New System.Windows.Forms.RadioButton()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsFind = New System.Windows.Forms.ToolStripButton()
        Me.tsView = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsAddPoint = New System.Windows.Forms.ToolStripButton()
        Me.tsCreatPoint = New System.Windows.Forms.ToolStripButton()
        Me.tsSavePoint = New System.Windows.Forms.ToolStripButton()
        Me.tsCancel = New System.Windows.Forms.ToolStripButton()
        Me.rbtnText = New System.Windows.Forms.RadioButton()
        Me.chkLayer = New System.Windows.Forms.CheckBox()
        Me.cmbLayer = New System.Windows.Forms.ComboBox()
        Me.rbtnPoint = New System.Windows.Forms.RadioButton()
        Me.rbtnPL = New System.Windows.Forms.RadioButton()
        Me.rbtnML = New System.Windows.Forms.RadioButton()
        Me.rbtnMT = New System.Windows.Forms.RadioButton()
        Me.pbStat = New System.Windows.Forms.ProgressBar()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grdData = New System.Windows.Forms.DataGridView()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpPoint.SuspendLayout()
        Me.grpPL.SuspendLayout()
        Me.grpMT.SuspendLayout()
        Me.Gruppa.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(915, 600)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblRes)
        Me.Panel1.Controls.Add(Me.grpPoint)
        Me.Panel1.Controls.Add(Me.grpPL)
        Me.Panel1.Controls.Add(Me.grpMT)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.pbStat)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(194, 594)
        Me.Panel1.TabIndex = 0
        '
        'lblRes
        '
        Me.lblRes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblRes.Location = New System.Drawing.Point(0, 564)
        Me.lblRes.Name = "lblRes"
        Me.lblRes.Size = New System.Drawing.Size(194, 15)
        Me.lblRes.TabIndex = 6
        Me.lblRes.Text = "Label2"
        Me.lblRes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRes.Visible = False
        '
        'grpPoint
        '
        Me.grpPoint.Controls.Add(Me.txtPSize)
        Me.grpPoint.Controls.Add(Me.cmbStylePoint)
        Me.grpPoint.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpPoint.Location = New System.Drawing.Point(0, 492)
        Me.grpPoint.Name = "grpPoint"
        Me.grpPoint.Size = New System.Drawing.Size(194, 45)
        Me.grpPoint.TabIndex = 5
        Me.grpPoint.TabStop = False
        Me.grpPoint.Text = "Стиль отображения точек"
        '
        'txtPSize
        '
        Me.txtPSize.Location = New System.Drawing.Point(138, 20)
        Me.txtPSize.Name = "txtPSize"
        Me.txtPSize.Size = New System.Drawing.Size(50, 20)
        Me.txtPSize.TabIndex = 2
        Me.txtPSize.Text = "1"
        Me.txtPSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmbStylePoint
        '
        Me.cmbStylePoint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStylePoint.FormattingEnabled = True
        Me.cmbStylePoint.Items.AddRange(New Object() {"Точка", "Пусто", "Перекрестье-1", "Перекрестье-2", "Линия", "", "Точка в круге", "Круг", "Перекрестье в круге-1", "Перекрестье в круге -2", "Линия в круге", "", "Точка в квадрате", "Квадрат", "Перекрестье в квадрате-1", "Перекрестье в квадрате -2", "Линия в квадрате", "", "Точка всё", "Пусто всё", "Перекрестье всё-1", "Перекрестье всё-2", "Линия всё"})
        Me.cmbStylePoint.Location = New System.Drawing.Point(3, 19)
        Me.cmbStylePoint.Name = "cmbStylePoint"
        Me.cmbStylePoint.Size = New System.Drawing.Size(129, 21)
        Me.cmbStylePoint.TabIndex = 0
        '
        'grpPL
        '
        Me.grpPL.Controls.Add(Me.txtPolyPoint)
        Me.grpPL.Controls.Add(Me.chkExploid)
        Me.grpPL.Controls.Add(Me.txtLevel)
        Me.grpPL.Controls.Add(Me.Label1)
        Me.grpPL.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpPL.Location = New System.Drawing.Point(0, 402)
        Me.grpPL.Name = "grpPL"
        Me.grpPL.Size = New System.Drawing.Size(194, 90)
        Me.grpPL.TabIndex = 4
        Me.grpPL.TabStop = False
        Me.grpPL.Text = "Редактор полилинии и точки"
        '
        'txtPolyPoint
        '
        Me.txtPolyPoint.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtPolyPoint.Location = New System.Drawing.Point(3, 64)
        Me.txtPolyPoint.Name = "txtPolyPoint"
        Me.txtPolyPoint.Size = New System.Drawing.Size(188, 23)
        Me.txtPolyPoint.TabIndex = 10
        Me.txtPolyPoint.Text = "Выполнить"
        Me.txtPolyPoint.UseVisualStyleBackColor = True
        '
        'chkExploid
        '
        Me.chkExploid.AutoSize = True
        Me.chkExploid.Location = New System.Drawing.Point(6, 45)
        Me.chkExploid.Name = "chkExploid"
        Me.chkExploid.Size = New System.Drawing.Size(142, 17)
        Me.chkExploid.TabIndex = 2
        Me.chkExploid.Text = "Расчленить полилинии"
        Me.chkExploid.UseVisualStyleBackColor = True
        '
        'txtLevel
        '
        Me.txtLevel.Location = New System.Drawing.Point(138, 19)
        Me.txtLevel.Name = "txtLevel"
        Me.txtLevel.Size = New System.Drawing.Size(50, 20)
        Me.txtLevel.TabIndex = 1
        Me.txtLevel.Text = "5"
        Me.txtLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Установить отметку"
        '
        'grpMT
        '
        Me.grpMT.Controls.Add(Me.chkFont)
        Me.grpMT.Controls.Add(Me.btnSbrosMT)
        Me.grpMT.Controls.Add(Me.btnI)
        Me.grpMT.Controls.Add(Me.btnB)
        Me.grpMT.Controls.Add(Me.Gruppa)
        Me.grpMT.Controls.Add(Me.GroupBox2)
        Me.grpMT.Controls.Add(Me.btnFindRepl)
        Me.grpMT.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpMT.Location = New System.Drawing.Point(0, 237)
        Me.grpMT.Name = "grpMT"
        Me.grpMT.Size = New System.Drawing.Size(194, 165)
        Me.grpMT.TabIndex = 2
        Me.grpMT.TabStop = False
        Me.grpMT.Text = "Редактор MText и мультивыноски"
        '
        'chkFont
        '
        Me.chkFont.AutoSize = True
        Me.chkFont.Location = New System.Drawing.Point(6, 116)
        Me.chkFont.Name = "chkFont"
        Me.chkFont.Size = New System.Drawing.Size(15, 14)
        Me.chkFont.TabIndex = 10
        Me.chkFont.UseVisualStyleBackColor = True
        '
        'btnSbrosMT
        '
        Me.btnSbrosMT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnSbrosMT.Location = New System.Drawing.Point(3, 139)
        Me.btnSbrosMT.Name = "btnSbrosMT"
        Me.btnSbrosMT.Size = New System.Drawing.Size(188, 23)
        Me.btnSbrosMT.TabIndex = 9
        Me.btnSbrosMT.Text = "Сброс внутренних настроек"
        Me.btnSbrosMT.UseVisualStyleBackColor = True
        '
        'btnI
        '
        Me.btnI.BackColor = System.Drawing.Color.White
        Me.btnI.Enabled = False
        Me.btnI.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnI.Location = New System.Drawing.Point(56, 112)
        Me.btnI.Name = "btnI"
        Me.btnI.Size = New System.Drawing.Size(23, 23)
        Me.btnI.TabIndex = 8
        Me.btnI.Text = "К"
        Me.btnI.UseVisualStyleBackColor = False
        '
        'btnB
        '
        Me.btnB.BackColor = System.Drawing.Color.White
        Me.btnB.Enabled = False
        Me.btnB.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnB.Location = New System.Drawing.Point(27, 112)
        Me.btnB.Name = "btnB"
        Me.btnB.Size = New System.Drawing.Size(23, 23)
        Me.btnB.TabIndex = 7
        Me.btnB.Text = "Ж"
        Me.btnB.UseVisualStyleBackColor = False
        '
        'Gruppa
        '
        Me.Gruppa.BackColor = System.Drawing.Color.White
        Me.Gruppa.Controls.Add(Me.cmbReplace)
        Me.Gruppa.Dock = System.Windows.Forms.DockStyle.Top
        Me.Gruppa.Location = New System.Drawing.Point(3, 61)
        Me.Gruppa.Name = "Gruppa"
        Me.Gruppa.Size = New System.Drawing.Size(188, 45)
        Me.Gruppa.TabIndex = 6
        Me.Gruppa.TabStop = False
        Me.Gruppa.Text = "Найденные шрифты"
        '
        'cmbReplace
        '
        Me.cmbReplace.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbReplace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReplace.FormattingEnabled = True
        Me.cmbReplace.Location = New System.Drawing.Point(3, 16)
        Me.cmbReplace.Name = "cmbReplace"
        Me.cmbReplace.Size = New System.Drawing.Size(182, 21)
        Me.cmbReplace.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.cmbFont)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(188, 45)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Системный шрифт"
        '
        'cmbFont
        '
        Me.cmbFont.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFont.FormattingEnabled = True
        Me.cmbFont.Location = New System.Drawing.Point(3, 16)
        Me.cmbFont.Name = "cmbFont"
        Me.cmbFont.Size = New System.Drawing.Size(182, 21)
        Me.cmbFont.TabIndex = 0
        '
        'btnFindRepl
        '
        Me.btnFindRepl.Location = New System.Drawing.Point(85, 112)
        Me.btnFindRepl.Name = "btnFindRepl"
        Me.btnFindRepl.Size = New System.Drawing.Size(103, 23)
        Me.btnFindRepl.TabIndex = 4
        Me.btnFindRepl.Text = "Заменить шрифт"
        Me.btnFindRepl.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbtnCircle)
        Me.GroupBox1.Controls.Add(Me.lblY)
        Me.GroupBox1.Controls.Add(Me.lblX)
        Me.GroupBox1.Controls.Add(Me.ToolStrip1)
        Me.GroupBox1.Controls.Add(Me.rbtnText)
        Me.GroupBox1.Controls.Add(Me.chkLayer)
        Me.GroupBox1.Controls.Add(Me.cmbLayer)
        Me.GroupBox1.Controls.Add(Me.rbtnPoint)
        Me.GroupBox1.Controls.Add(Me.rbtnPL)
        Me.GroupBox1.Controls.Add(Me.rbtnML)
        Me.GroupBox1.Controls.Add(Me.rbtnMT)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(194, 237)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Варианты поиска"
        '
        'rbtnCircle
        '
        Me.rbtnCircle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbtnCircle.AutoSize = True
        Me.rbtnCircle.Enabled = False
        Me.rbtnCircle.Location = New System.Drawing.Point(133, 137)
        Me.rbtnCircle.Name = "rbtnCircle"
        Me.rbtnCircle.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.rbtnCircle.Size = New System.Drawing.Size(48, 17)
        Me.rbtnCircle.TabIndex = 10
        Me.rbtnCircle.Text = "Круг"
        Me.rbtnCircle.UseVisualStyleBackColor = True
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(6, 174)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(39, 13)
        Me.lblY.TabIndex = 9
        Me.lblY.Text = "Label2"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(6, 157)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(39, 13)
        Me.lblX.TabIndex = 8
        Me.lblX.Text = "Label2"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFind, Me.tsView, Me.ToolStripSeparator1, Me.tsAddPoint, Me.tsCreatPoint, Me.tsSavePoint, Me.tsCancel})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 16)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(188, 25)
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsFind
        '
        Me.tsFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsFind.Image = My.Resources.Resources.Обновить
        Me.tsFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsFind.Name = "tsFind"
        Me.tsFind.Size = New System.Drawing.Size(23, 22)
        Me.tsFind.Text = "Найти / обновить"
        '
        'tsView
        '
        Me.tsView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsView.Image = My.Resources.Resources.search
        Me.tsView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsView.Name = "tsView"
        Me.tsView.Size = New System.Drawing.Size(23, 22)
        Me.tsView.Text = "Показать элемент"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsAddPoint
        '
        Me.tsAddPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsAddPoint.Enabled = False
        Me.tsAddPoint.Image = My.Resources.Resources.AlignToGridHS
        Me.tsAddPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAddPoint.Name = "tsAddPoint"
        Me.tsAddPoint.Size = New System.Drawing.Size(23, 22)
        Me.tsAddPoint.Text = "Указать точку сдвига"
        '
        'tsCreatPoint
        '
        Me.tsCreatPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCreatPoint.Image = My.Resources.Resources.RadialChartHS
        Me.tsCreatPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCreatPoint.Name = "tsCreatPoint"
        Me.tsCreatPoint.Size = New System.Drawing.Size(23, 22)
        Me.tsCreatPoint.Text = "Создать точки"
        '
        'tsSavePoint
        '
        Me.tsSavePoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSavePoint.Enabled = False
        Me.tsSavePoint.Image = My.Resources.Resources.SaveFormDesignHS
        Me.tsSavePoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSavePoint.Name = "tsSavePoint"
        Me.tsSavePoint.Size = New System.Drawing.Size(23, 22)
        Me.tsSavePoint.Text = "Сохранить точки в файл"
        '
        'tsCancel
        '
        Me.tsCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCancel.Image = My.Resources.Resources._error
        Me.tsCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCancel.Name = "tsCancel"
        Me.tsCancel.Size = New System.Drawing.Size(23, 22)
        Me.tsCancel.Text = "Остановить"
        Me.tsCancel.Visible = False
        '
        'rbtnText
        '
        Me.rbtnText.AutoSize = True
        Me.rbtnText.Enabled = False
        Me.rbtnText.Location = New System.Drawing.Point(3, 68)
        Me.rbtnText.Name = "rbtnText"
        Me.rbtnText.Size = New System.Drawing.Size(130, 17)
        Me.rbtnText.TabIndex = 7
        Me.rbtnText.Text = "Однострочный текст"
        Me.rbtnText.UseVisualStyleBackColor = True
        '
        'chkLayer
        '
        Me.chkLayer.AutoSize = True
        Me.chkLayer.Location = New System.Drawing.Point(3, 190)
        Me.chkLayer.Name = "chkLayer"
        Me.chkLayer.Size = New System.Drawing.Size(110, 17)
        Me.chkLayer.TabIndex = 6
        Me.chkLayer.Text = "Фильтр по слою"
        Me.chkLayer.UseVisualStyleBackColor = True
        '
        'cmbLayer
        '
        Me.cmbLayer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cmbLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLayer.FormattingEnabled = True
        Me.cmbLayer.Location = New System.Drawing.Point(3, 213)
        Me.cmbLayer.Name = "cmbLayer"
        Me.cmbLayer.Size = New System.Drawing.Size(188, 21)
        Me.cmbLayer.TabIndex = 5
        '
        'rbtnPoint
        '
        Me.rbtnPoint.AutoSize = True
        Me.rbtnPoint.Enabled = False
        Me.rbtnPoint.Location = New System.Drawing.Point(3, 137)
        Me.rbtnPoint.Name = "rbtnPoint"
        Me.rbtnPoint.Size = New System.Drawing.Size(55, 17)
        Me.rbtnPoint.TabIndex = 3
        Me.rbtnPoint.Text = "Точка"
        Me.rbtnPoint.UseVisualStyleBackColor = True
        '
        'rbtnPL
        '
        Me.rbtnPL.AutoSize = True
        Me.rbtnPL.Enabled = False
        Me.rbtnPL.Location = New System.Drawing.Point(3, 114)
        Me.rbtnPL.Name = "rbtnPL"
        Me.rbtnPL.Size = New System.Drawing.Size(81, 17)
        Me.rbtnPL.TabIndex = 2
        Me.rbtnPL.Text = "Полилиния"
        Me.rbtnPL.UseVisualStyleBackColor = True
        '
        'rbtnML
        '
        Me.rbtnML.AutoSize = True
        Me.rbtnML.Enabled = False
        Me.rbtnML.Location = New System.Drawing.Point(3, 91)
        Me.rbtnML.Name = "rbtnML"
        Me.rbtnML.Size = New System.Drawing.Size(106, 17)
        Me.rbtnML.TabIndex = 1
        Me.rbtnML.Text = "Мультивыноска"
        Me.rbtnML.UseVisualStyleBackColor = True
        '
        'rbtnMT
        '
        Me.rbtnMT.AutoSize = True
        Me.rbtnMT.Enabled = False
        Me.rbtnMT.Location = New System.Drawing.Point(3, 45)
        Me.rbtnMT.Name = "rbtnMT"
        Me.rbtnMT.Size = New System.Drawing.Size(64, 17)
        Me.rbtnMT.TabIndex = 0
        Me.rbtnMT.Text = "МТекст"
        Me.rbtnMT.UseVisualStyleBackColor = True
        '
        'pbStat
        '
        Me.pbStat.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pbStat.Location = New System.Drawing.Point(0, 579)
        Me.pbStat.Name = "pbStat"
        Me.pbStat.Size = New System.Drawing.Size(194, 15)
        Me.pbStat.TabIndex = 3
        Me.pbStat.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.grdData)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(203, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(709, 594)
        Me.Panel2.TabIndex = 1
        '
        'grdData
        '
        Me.grdData.AllowUserToAddRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.grdData.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdData.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column4, Me.Column1, Me.Column2, Me.Column3, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9})
        Me.grdData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdData.Location = New System.Drawing.Point(0, 0)
        Me.grdData.Name = "grdData"
        Me.grdData.RowHeadersWidth = 75
        Me.grdData.Size = New System.Drawing.Size(709, 594)
        Me.grdData.TabIndex = 1
        '
        'Column4
        '
        Me.Column4.HeaderText = "ID"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 75
        '
        'Column1
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column1.HeaderText = "X"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column2.HeaderText = "Y"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column3.HeaderText = "Z"
        Me.Column3.Name = "Column3"
        '
        'Column5
        '
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column5.HeaderText = "Текст"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 150
        '
        'Column6
        '
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle7
        Me.Column6.HeaderText = "Содержание"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 250
        '
        'Column7
        '
        Me.Column7.HeaderText = "Стиль"
        Me.Column7.Name = "Column7"
        '
        'Column8
        '
        Me.Column8.HeaderText = "Слой"
        Me.Column8.Name = "Column8"
        '
        'Column9
        '
        Me.Column9.HeaderText = "Размер"
        Me.Column9.Name = "Column9"
        Me.Column9.Visible = False
        '
        'F_MT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(915, 600)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "F_MT"
        Me.Text = "Редактор примитивов"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.grpPoint.ResumeLayout(False)
        Me.grpPoint.PerformLayout()
        Me.grpPL.ResumeLayout(False)
        Me.grpPL.PerformLayout()
        Me.grpMT.ResumeLayout(False)
        Me.grpMT.PerformLayout()
        Me.Gruppa.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents grpMT As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rbtnML As RadioButton
    Friend WithEvents rbtnMT As RadioButton
    Friend WithEvents cmbFont As ComboBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents grdData As DataGridView
    Friend WithEvents pbStat As ProgressBar
    Friend WithEvents btnFindRepl As Button
    Friend WithEvents rbtnPoint As RadioButton
    Friend WithEvents rbtnPL As RadioButton
    Friend WithEvents chkLayer As CheckBox
    Friend WithEvents cmbLayer As ComboBox
    Friend WithEvents grpPL As GroupBox
    Friend WithEvents Gruppa As GroupBox
    Friend WithEvents cmbReplace As ComboBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btnSbrosMT As Button
    Friend WithEvents btnI As Button
    Friend WithEvents btnB As Button
    Friend WithEvents chkFont As CheckBox
    Friend WithEvents txtLevel As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents chkExploid As CheckBox
    Friend WithEvents txtPolyPoint As Button
    Friend WithEvents grpPoint As GroupBox
    Friend WithEvents txtPSize As TextBox
    Friend WithEvents cmbStylePoint As ComboBox
    Friend WithEvents rbtnText As RadioButton
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsFind As ToolStripButton
    Friend WithEvents tsView As ToolStripButton
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsAddPoint As ToolStripButton
    Friend WithEvents tsCreatPoint As ToolStripButton
    Friend WithEvents lblY As Label
    Friend WithEvents lblX As Label
    Friend WithEvents tsSavePoint As ToolStripButton
    Friend WithEvents lblRes As Label
    Friend WithEvents tsCancel As ToolStripButton
    Friend WithEvents rbtnCircle As RadioButton
End Class
