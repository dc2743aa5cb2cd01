' Lets the user enter a discount against the subtotal in T_SUB, either as a percentage or as an
' amount, and keeps both fields and the net total in T_NET in step. Typing in either discount
' field, or clicking a preset label, goes through the KeyUp handler, which derives the other field
' from the one just edited. OK closes with DialogResult.OK only when the discount does not exceed
' the subtotal. Cancel closes with DialogResult.Cancel.
Imports CustomClass.CustomModule
Public Class POS_CHANGE_DIS

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_DIS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        ' The floating number pad is placed at the form's right edge, level with its top.
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        Me.TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
        '================================================CALL LANGUAGES
        Load_Language(Me)
    End Sub
    Private Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        Dim SUBTOTAL As Double = ToDouble(T_SUB.Text.Trim, POS_DEC_AMT)
        Dim DISPER As Double = ToDouble(T_DISPER.Text.Trim, POS_DEC_PER)
        Dim DISDOL As Double = ToDouble(T_DISDOL.Text.Trim, POS_DEC_AMT)
        ' Exactly 100 percent, or an amount equal to the subtotal, still passes and gives a net of
        ' zero.
        If DISPER > 100 Or DISDOL > SUBTOTAL Then
            MsgBox("Discount is Bigger than Total Amount!", MsgBoxStyle.Exclamation, "WARNING")
            T_DISPER.Focus()
            T_DISPER.SelectAll()
            Exit Sub
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub T_PRICE_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_PRICE.KeyPress
        DoubleInput(e, CType(sender, TextBox))
    End Sub
    ''' <summary>
    ''' Selecting the whole text on click lets a typed value replace the old one.
    ''' </summary>
    Private Sub T_DISPER_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_DISPER.Click, T_DISDOL.Click
        Dim obj As TextBox = CType(sender, TextBox)
        obj.SelectAll()
    End Sub

    Private Sub T_DISPER_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_DISPER.KeyPress, T_DISDOL.KeyPress
        DoubleInput(e, sender)
    End Sub

    Private Sub T_DISPER_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_DISPER.KeyUp, T_DISDOL.KeyUp
        Dim SUBTOTAL As Double = ToDouble(T_SUB.Text.Trim, POS_DEC_AMT)
        Dim DISPER, DISDOL As Double
        DISPER = 0
        DISDOL = 0
        ' The sending field is the source and the other is derived from it; with a subtotal of 80,
        ' typing 25 percent gives 20 and a net of 60, and typing 20 gives back 25.
        If sender Is T_DISPER Then
            DISPER = ToDouble(T_DISPER.Text.Trim, POS_DEC_PER)
            DISDOL = ToDouble(ToDouble(T_SUB.Text.Trim, POS_DEC_AMT) * DISPER / 100, POS_DEC_AMT)
            T_DISDOL.Text = DISDOL
        Else
            DISDOL = ToDouble(T_DISDOL.Text.Trim, POS_DEC_AMT)
            ' A subtotal of zero or less would divide by zero, so the percentage stays 0.
            If SUBTOTAL > 0 Then
                DISPER = ToDouble((100 * DISDOL / SUBTOTAL), POS_DEC_PER)
            Else
                DISPER = 0
            End If
            T_DISPER.Text = DISPER
        End If
        T_NET.Text = ToDouble(SUBTOTAL - DISDOL, POS_DEC_AMT)
    End Sub

    Private Sub L_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles L_0.Click, L_10.Click, L_15.Click, _
            L_20.Click, L_25.Click, L_30.Click, _
            L_40.Click, L_50.Click, L_100.Click
        ' Each preset label holds its percentage in Tag. The handler ignores its event args, so
        ' Nothing is passed.
        T_DISPER.Text = sender.Tag
        T_DISPER_KeyUp(T_DISPER, Nothing)
    End Sub

End Class
