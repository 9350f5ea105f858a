' STAND-IN for the card reader's own PIN prompt: a small dialog that asks for the card's PIN.

Friend Class PinPrompt
    Inherits Form

    Private ReadOnly pinBox As New TextBox With {.UseSystemPasswordChar = True, .Left = 12, .Top = 32, .Width = 200, .Name = "pinBox"}

    Private Sub New()
        Text = "PIN"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Drawing.Size(224, 96)
        Dim ok As New Button With {.Text = "OK", .Left = 56, .Top = 62, .DialogResult = DialogResult.OK}
        Dim cancel As New Button With {.Text = "Cancel", .Left = 137, .Top = 62, .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {New Label With {.Text = "Enter the card's PIN", .Left = 12, .Top = 10, .AutoSize = True}, pinBox, ok, cancel})
        AcceptButton = ok
        CancelButton = cancel
    End Sub

    ''' <summary>The PIN typed, or Nothing when the prompt is cancelled.</summary>
    Public Shared Function Ask() As String
        Using prompt As New PinPrompt
            If prompt.ShowDialog() <> DialogResult.OK Then Return Nothing
            Return prompt.pinBox.Text
        End Using
    End Function
End Class
