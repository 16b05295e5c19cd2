<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Print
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ucMain = New UC_Main()
        Me.SuspendLayout()
        '
        'ucMain
        '
        Me.ucMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucMain.Name = "ucMain"
        '
        'F_Print
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 700)
        Me.Controls.Add(Me.ucMain)
        Me.Name = "F_Print"
        Me.Text = "TPrint"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ucMain As UC_Main
End Class
