' Dialog for entering a price that closes with DialogResult.OK from the OK button or Cancel from
' the cancel controls, so the caller can branch on the result. On load it shows a numeric touch
' keyboard floating beside the form.
Imports CustomClass
Public Class POS_CHANGE_PRICE
    ''' <summary>
    ''' Handles both PictureBox1 and B_CANCEL, so either one cancels the dialog.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_PRICE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        ' Places the keyboard just past the form's right edge, overlapping it by 5 pixels, level
        ' with the form's top.
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        ' Here sender is the form itself, so the keyboard is attached to the whole dialog.
        TouchKeyboard1.ShowKeyboard(CType(sender, Control), CType(2, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle))

        Call Load_Language(Me)
    End Sub

    Private Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub T_PRICE_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_PRICE.KeyPress
        CustomModule.DoubleInput(CType(e, System.Windows.Forms.KeyPressEventArgs), DirectCast(sender, System.Windows.Forms.TextBox))
    End Sub
End Class
