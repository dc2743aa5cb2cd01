Imports CustomClass

''' <summary>
''' A modal login dialog that returns OK only when the typed user exists, holds a POS admin app
''' entry and gives the matching password; otherwise the caller sees Cancel. On load it docks an
''' on-screen keyboard near the bottom of the primary screen, and pressing Enter in either box runs
''' the same check as OK.
''' </summary>
Public Class POS_CHECK_ADMIN

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHECK_ADMIN_Load(sender As Object, e As EventArgs) Handles Me.Load
        TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
        TouchKeyboard1.FloatingSize = New Size(770, 310)
        ' The keyboard is 310 high, so the top sits 34 pixels above that; on a 1080-high screen, y
        ' is 736.
        TouchKeyboard1.FloatingLocation = New Point(-6, Screen.PrimaryScreen.Bounds.Height - 344)
        TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.[Default])
        Load_Language(Me)
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        ' The join gives one row per app the user has, so one user can return several rows.
        Dim Login As DataTable = CustomClass.CustomModule.GetTable("ame_user T1 INNER JOIN ame_user_app T2 ON T1.var_id = T2.var_id", "T1.var_id,T1.var_name,T1.var_pwd,T2.var_appid", Nothing, {"T1.var_id", "=", T_USER.Text.Trim}, Nothing, Nothing)
        If Login.Rows.Count <= 0 Then
            MsgBox("Invalid User Name", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If

        Dim Admin() As String = {"POS ADMIN", "POSADMIN"}
        ' Any one row with either admin spelling is enough.
        Dim Row As DataRow = (From r As DataRow In Login.Rows Where Admin.Contains(CStr(r("var_appid")))).FirstOrDefault()
        If IsNothing(Row) Then
            MsgBox(T_USER.Text.Trim & " is not POS ADMIN", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If

        Dim s As New AMESecurity
        ' The user tag is stripped before comparing; for user "bob", a decrypted "pw[BOB]" must
        ' match "pw".
        If Not (s.MyDec(CStr(Row("var_pwd"))).Replace("[" & T_USER.Text.Trim.ToUpper & "]", "") = T_PWD.Text.Trim) Then
            MsgBox("Invalid Password!", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub T_USER_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_USER.KeyPress, T_PWD.KeyPress

        If e.KeyChar = Chr(13) Then
            B_OK_Click(B_OK, Nothing)
        End If
    End Sub
End Class
