<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_ULC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_ULC))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsSelPoint = New System.Windows.Forms.ToolStripButton()
        Me.tsCreatPoint = New System.Windows.Forms.ToolStripButton()
        Me.tsRegion = New System.Windows.Forms.ToolStripButton()
        Me.tsPline = New System.Windows.Forms.ToolStripButton()
        Me.grdPoint = New System.Windows.Forms.DataGridView()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pbStatus = New System.Windows.Forms.ProgressBar()
        Me.tsRegionPlyne = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.grdPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSelPoint, Me.tsCreatPoint, Me.tsRegion, Me.tsPline, Me.tsRegionPlyne})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(334, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsSelPoint
        '
        Me.tsSelPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSelPoint.Image = CType(resources.GetObject("tsSelPoint.Image"), System.Drawing.Image)
        Me.tsSelPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSelPoint.Name = "tsSelPoint"
        Me.tsSelPoint.Size = New System.Drawing.Size(23, 22)
        Me.tsSelPoint.Text = "Выбрать отрезки"
        '
        'tsCreatPoint
        '
        Me.tsCreatPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCreatPoint.Image = CType(resources.GetObject("tsCreatPoint.Image"), System.Drawing.Image)
        Me.tsCreatPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCreatPoint.Name = "tsCreatPoint"
        Me.tsCreatPoint.Size = New System.Drawing.Size(23, 22)
        Me.tsCreatPoint.Text = "Создать точки"
        '
        'tsRegion
        '
        Me.tsRegion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsRegion.Image = CType(resources.GetObject("tsRegion.Image"), System.Drawing.Image)
        Me.tsRegion.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRegion.Name = "tsRegion"
        Me.tsRegion.Size = New System.Drawing.Size(23, 22)
        Me.tsRegion.Text = "Выписать координаты областей"
        '
        'tsPline
        '
        Me.tsPline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsPline.Image = CType(resources.GetObject("tsPline.Image"), System.Drawing.Image)
        Me.tsPline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsPline.Name = "tsPline"
        Me.tsPline.Size = New System.Drawing.Size(23, 22)
        Me.tsPline.Text = "Создать 3d полилинию"
        '
        'grdPoint
        '
        Me.grdPoint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdPoint.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdPoint.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdPoint.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPoint.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2, Me.Column4, Me.Column3})
        Me.grdPoint.Location = New System.Drawing.Point(0, 25)
        Me.grdPoint.Name = "grdPoint"
        Me.grdPoint.Size = New System.Drawing.Size(334, 407)
        Me.grdPoint.TabIndex = 1
        '
        'Column2
        '
        Me.Column2.HeaderText = "X"
        Me.Column2.Name = "Column2"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Y"
        Me.Column4.Name = "Column4"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Z"
        Me.Column3.Name = "Column3"
        '
        'pbStatus
        '
        Me.pbStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pbStatus.Location = New System.Drawing.Point(0, 438)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(334, 23)
        Me.pbStatus.TabIndex = 2
        '
        'tsRegionPlyne
        '
        Me.tsRegionPlyne.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsRegionPlyne.Image = CType(resources.GetObject("tsRegionPlyne.Image"), System.Drawing.Image)
        Me.tsRegionPlyne.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRegionPlyne.Name = "tsRegionPlyne"
        Me.tsRegionPlyne.Size = New System.Drawing.Size(23, 22)
        Me.tsRegionPlyne.Text = "ToolStripButton1"
        '
        'F_ULC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 461)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.grdPoint)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "F_ULC"
        Me.Text = "Выписать уникальные координаты вершин отрезков"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.grdPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsSelPoint As ToolStripButton
    Friend WithEvents grdPoint As DataGridView
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents tsCreatPoint As ToolStripButton
    Friend WithEvents tsRegion As ToolStripButton
    Friend WithEvents tsPline As ToolStripButton
    Friend WithEvents pbStatus As ProgressBar
    Friend WithEvents tsRegionPlyne As ToolStripButton
End Class
