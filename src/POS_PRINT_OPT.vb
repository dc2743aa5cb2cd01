''' <summary>
''' Asks the user to pick a print option and reports the choice through DialogResult, with a
''' floating numeric touch keyboard beside the form; OK closes the dialog only once C_OPT has a
''' selection, and the picture box or cancel button close it as Cancel.
''' </summary>
Public Class POS_PRINT_OPT
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub POS_PRINT_OPT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'INITIALIZE KEYBOARD
        TouchKeyboard1.KeyboardControl.Keyboard = POS_MODULE.NumberKeyboard
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        ' Puts the keyboard just past the form's right edge, overlapping it by 5 pixels, level
        ' with its top.
        TouchKeyboard1.FloatingLocation = (New System.Drawing.Point(Location.X + Me.Width - 5, Location.Y))
        TouchKeyboard1.ShowKeyboard(CType(sender, Control), DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Default)
        Load_Language(Me)
    End Sub
    Private Sub B_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_OK.Click
        ' SelectedIndex is -1 when nothing is chosen, so the dialog stays open.
        If C_OPT.SelectedIndex < 0 Then
            MsgBox("Invalid Print Option.", MsgBoxStyle.Exclamation, "WARNING")
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        End If
    End Sub
    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs)
        CustomClass.CustomModule.DoubleInput(e, CType(sender, TextBox))
    End Sub
End Class
