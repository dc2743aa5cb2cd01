' Dialog for entering a specific tax and a VAT percentage, helped by a floating numeric touch
' keyboard and preset buttons. Clicking or entering a box sets Is_VAT, which decides which box a
' preset fills. OK closes with DialogResult.OK only when neither parsed value exceeds 100, while
' the cancel controls close with Cancel.
Imports CustomClass

Public Class POS_CHANGE_TAX
    ''' <summary>
    ''' Public field written by T_ST_Enter and read by L_0_Click.
    ''' </summary>
    Public Is_VAT As Boolean = False
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_TAX_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        ' Puts the keyboard beside the form's right edge, overlapping it by 5 pixels and aligned
        ' with its top.
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim ST = ToDouble(T_ST.Text.Trim, POS_DEC_PER)
        Dim VAT = ToDouble(T_VAT.Text.Trim, POS_DEC_PER)
        ' Specific tax is checked first, so when both values exceed 100 only its warning shows; a
        ' value of exactly 100 passes.
        If ST > 100 Then
            MsgBox("Specific Tax is Bigger than %100!", MsgBoxStyle.Exclamation, "WARNING")
            T_ST.Focus()
            T_ST.SelectAll()
        ElseIf VAT > 100 Then
            MsgBox("VAT Tax is Bigger than %100!", MsgBoxStyle.Exclamation, "WARNING")
            T_VAT.Focus()
            T_VAT.SelectAll()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, CType(sender, TextBox))
    End Sub
    ''' <summary>
    ''' Handling both Click and Enter retargets presets whether a box is reached by mouse or by
    ''' keyboard focus.
    ''' </summary>
    Private Sub T_ST_Enter(sender As Object, e As EventArgs) Handles T_ST.Click, T_VAT.Click, T_ST.Enter, T_VAT.Enter
        If sender Is T_ST Then
            Is_VAT = False
        Else
            Is_VAT = True
        End If
        CType(sender, TextBox).SelectAll()
    End Sub
    Private Sub T_ST_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ST.KeyPress, T_VAT.KeyPress
        DoubleInput(e, CType(sender, TextBox))
    End Sub

    ''' <summary>
    ''' Each preset writes its Tag into the box last clicked or entered. Is_VAT starts False, so presets fill
    ''' T_ST until T_VAT is clicked or entered. Tabbing between boxes changes the target.
    ''' </summary>
    Private Sub L_0_Click(sender As Object, e As EventArgs) Handles L_0.Click, L_10.Click, L_15.Click, L_20.Click, L_25.Click, L_30.Click, L_40.Click, L_50.Click, L_100.Click
        If Is_VAT Then
            T_VAT.Text = sender.Tag
        Else
            T_ST.Text = sender.Tag
        End If
    End Sub
End Class
