''' <summary>
''' Answers the modal dialogs that the code under test opens (MsgBox, MessageBox.Show, InputBox,
''' OpenFileDialog), so that no test waits on a window. Under Mono these are managed forms: a timer
''' on the test's thread finds each one in Application.OpenForms while it is shown. An answer is
''' the caption of the button to press ("Yes", "No", "OK"), or for a dialog with a text box (InputBox,
''' OpenFileDialog) the text to type before pressing OK or Open. Without an answer left, the first
''' button is pressed. Texts holds the message or prompt of every dialog answered.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Private ReadOnly answers As Queue(Of String)
    Public ReadOnly Texts As New List(Of String)
    Private WithEvents poll As New Timer With {.Interval = 20}

    Public Sub New(ParamArray answers As String())
        Me.answers = New Queue(Of String)(answers)
        poll.Start()
    End Sub

    Private Sub poll_Tick(sender As Object, e As EventArgs) Handles poll.Tick
        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
            Dim controls = dialog.Controls.Cast(Of Control)().ToList()
            Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(dialog)
            Texts.Add(If(message, String.Join(" ", controls.OfType(Of Label)().Select(Function(l) l.Text))))
            Dim answer = If(answers.Count > 0, answers.Dequeue(), "")
            Dim input As Control = controls.OfType(Of TextBox)().FirstOrDefault()
            If input Is Nothing Then input = controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
            If input IsNot Nothing Then
                input.Text = answer
                answer = If(TypeOf input Is ComboBox, "Open", "OK")
            End If
            Dim buttons = controls.OfType(Of Button)().ToList()
            Dim button = If(buttons.FirstOrDefault(Function(b) b.Text = answer), buttons.First())
            button.PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        poll.Dispose()
    End Sub
End Class
