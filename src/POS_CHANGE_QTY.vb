' A quantity dialog in which plus and minus step T_QTY by one, OK accepts the value unless it is
' below QTY_PRINT, and cancel closes, with the caller reading the outcome from DialogResult.
Imports CustomClass
Imports POS.POS_MODULE
Public Class POS_CHANGE_QTY
    ''' <summary>
    ''' OK rejects any quantity smaller than this, so the default of 0 lets every non-negative
    ''' quantity through.
    ''' </summary>
    Public QTY_PRINT As Double = 0
  
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_CANCEL.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub POS_CHANGE_QTY_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New System.Drawing.Size(300, 300)
        ' Floats the keypad just right of the form, overlapping its edge by 5 pixels.
        TouchKeyboard1.FloatingLocation = New System.Drawing.Point(Location.X + Width - 5, Location.Y)
        TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.DropDown)
        Load_Language(Me)
    End Sub
    ''' <summary>
    ''' Double clicks on plus and minus are also handled here, so each counts as another one-unit
    ''' step.
    ''' </summary>
    Private Sub B_MINUS_Click(sender As Object, e As EventArgs) Handles B_MINUS.Click, B_PLUS.Click, B_OK.Click, B_PLUS.DoubleClick, B_MINUS.DoubleClick
        Dim DBLQTY As Double = T_QTY.Text.Trim.ToDouble(POS_DEC_QTY)
        If sender Is B_MINUS Then
            ' Minus never goes below 1, so 2 becomes 1 but 1.5 stays unchanged.
            If DBLQTY >= 2 Then
                T_QTY.Text = DBLQTY - 1
                T_QTY.SelectAll()    
            End If

        ElseIf sender Is B_PLUS Then
            T_QTY.Text = DBLQTY + 1
            T_QTY.SelectAll()
            Exit Sub
        ElseIf sender Is B_OK Then
            DBLQTY = T_QTY.Text.Trim.ToDouble(POS_DEC_QTY)
            ' With QTY_PRINT at 3, entering 2 shows the warning and keeps the dialog open, while 3
            ' is accepted.
            If QTY_PRINT > DBLQTY Then
                MsgBox("The send order qty is " & QTY_PRINT & ".You can't change qty to smaller than then send order qty.", MsgBoxStyle.Exclamation, "WARNING")
                Exit Sub
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub


    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_QTY.KeyPress
        DoubleInput(e, sender)
    End Sub

End Class
