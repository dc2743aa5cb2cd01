' A touch-screen dialog that adds or edits one customer row in ame_mt_cus. The caller sets ACTION
' and, for an edit, T_ID before the form loads. Load fills the fields from that row and opens the
' floating keyboard. OK requires a name, warns on a duplicate name or tel, then either inserts a
' new row or updates name, tel and address. The dialog closes with OK so the caller can read T_ID,
' PRICECODE and CURRENCY.
Imports CustomClass.CustomModule
Imports CustomClass.CustomConst
Imports MySql.Data.MySqlClient
Public Class POS_CUS
    ''' <summary>
    ''' Load fills the fields only for "EDIT", but B_OK takes the update branch for any value other
    ''' than "ADD".
    ''' </summary>
    Public ACTION As String = "ADD"
    ''' <summary>
    ''' PRICECODE and CURRENCY are set only by a successful add, from the default location's
    ''' customer; after an edit they keep whatever the caller set.
    ''' </summary>
    Public PRICECODE As String
    Public CURRENCY As String
    ''' <summary>
    ''' Handles both the picture box and the cancel button, and returns Cancel without saving.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CUS_Load(sender As Object, e As EventArgs) Handles Me.Load

        If ACTION = "EDIT" Then
            ' Looks the row up by the trimmed T_ID. If no row matches, the fields keep their
            ' current text.
            Dim tb As DataTable = GetTable("ame_mt_cus T1", "T1.var_id,T1.var_name,T1.var_tel1,T1.var_tel2,T1.var_addr", Nothing, {"T1.var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
            If tb.Rows.Count > 0 Then
                T_NAME.Text = NullOK(tb(0)("var_name"))
                T_TEL1.Text = NullOK(tb(0)("var_tel1"))
                T_ADDR.Text = NullOK(tb(0)("var_addr"))
            End If
        End If

        TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
        TouchKeyboard1.FloatingSize = New Size(770, 310)
        ' Docks the keyboard to the screen bottom. On a 1080-pixel-high screen y = 736, and the
        ' 310-pixel keyboard ends at 1046.
        TouchKeyboard1.FloatingLocation = New Point(-6, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 344)
        TouchKeyboard1.ShowKeyboard(sender, CType(2, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle))
        Load_Language(Me)
    End Sub

    Private Sub B_OK_Click(sender As System.Object, e As System.EventArgs) Handles B_OK.Click

        If T_NAME.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.INPUTREQUIRED, New String() {})
            T_NAME.Focus()
            Exit Sub
        End If

        ' Excludes the row's own id, so re-saving an unchanged name on edit does not warn. A match
        ' only warns, and answering Yes continues.
        If Exist("ame_mt_cus", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"customer name", T_NAME.Text.Trim}, False) Then
            If MsgBox("The customer name: '" & T_NAME.Text.Trim & "' is already existed." & vbCrLf & "Do you want to continue to save this name?", vbQuestion + vbDefaultButton2 + vbYesNo, AppMsg) = vbNo Then
                T_NAME.Focus()
                Exit Sub
            End If
        End If

        ' A blank tel skips the check, so empty numbers are never reported as duplicates.
        If T_TEL1.Text.Trim <> "" Then
            If Exist("ame_mt_cus", "var_id", {"var_tel1", "=", T_TEL1.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"customer Tel", T_TEL1.Text.Trim}, False) Then
                If MsgBox("The customer tel: '" & T_TEL1.Text.Trim & "' is already existed." & vbCrLf & "Do you want to continue to save this tel?", vbQuestion + vbDefaultButton2 + vbYesNo, AppMsg) = vbNo Then
                    T_TEL1.Focus()
                    Exit Sub
                End If
            End If
        End If

        If ACTION = "ADD" Then

            ' Takes currency, price code and group from the first customer whose location has
            ' tin_default = 1. The add stops if there is none.
            Dim tb As DataTable = GetTable("ame_mt_cus T1 INNER JOIN ame_mt_loc T2 ON T1.var_id = T2.var_cusid", "T1.var_cur,T1.var_pricecode,T1.var_groupid", Nothing, {"COALESCE(T2.tin_default,0)", "=", 1}, Nothing, Nothing)
            If tb.Rows.Count = 0 Then
                MsgBox("Please Set Default POS Location First.", vbExclamation, "WARNING")
                Exit Sub
            End If

            ' The id is first requested with P2 = 0 and checked against existing rows. Only if it
            ' is free is it requested again with P2 = 1, and that second value is inserted.
            Dim ID As String = GetFunction("AME_FUN_PREFIX", {"P1", "MT-CUS", "P2", 0})

            If Exist("ame_mt_cus", "var_id", {"var_id", "=", ID}, {"customer", ID}, True) Then
                Exit Sub
            End If

            ID = GetFunction("AME_FUN_PREFIX", {"P1", "MT-CUS", "P2", 1})

            InsertTable("ame_mt_cus", {"var_id", ID, "var_name", T_NAME.Text.Trim, _
                                       "var_tel1", T_TEL1.Text.Trim, _
                                       "var_addr", T_ADDR.Text.Trim, _
                                       "var_pricecode", tb(0)("var_pricecode"), "var_groupid", tb(0)("var_groupid"), "var_cur", tb(0)("var_cur"), "tin_inactive", 0, _
                                       "var_create", UID, "dat_create", Now, _
                                       "var_modify", UID, "dat_modify", Now})
            ' Writes the new id back so the log and message below, and the caller, see it.
            T_ID.Text = ID
            PRICECODE = tb(0)("var_pricecode")
            CURRENCY = tb(0)("var_cur")
        Else
            'UPDATE
            UpdateTable("ame_mt_cus", {"var_id", "=", T_ID.Text.Trim}, _
                        {"var_name", T_NAME.Text.Trim, _
                        "var_tel1", T_TEL1.Text.Trim, _
                        "var_addr", T_ADDR.Text.Trim, _
                        "var_modify", UID, "dat_modify", Now})
        End If

        If ACTION = "ADD" Then
            MyLog(ModuleType.ITEM_CATEGORY, ActionType.ADD, T_ID.Text.Trim)
            Loading_Message(MSG_TYPE.INF, MSG_KEY.INSERTED, {"customer", T_ID.Text.Trim})
        Else
            MyLog(ModuleType.ITEM_CATEGORY, ActionType.EDIT, T_ID.Text.Trim)
            Loading_Message(MSG_TYPE.INF, MSG_KEY.Updated, {"customer", T_ID.Text.Trim})
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Shared by all three text boxes. It reopens the keyboard with Load's settings only when it is
    ''' hidden.
    ''' </summary>
    Private Sub T_NAME_Click(sender As Object, e As EventArgs) Handles T_NAME.Click, T_TEL1.Click, T_ADDR.Click
        If Not TouchKeyboard1.KeyboardControl.Visible Then

            TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
            TouchKeyboard1.FloatingSize = New Size(770, 310)
            TouchKeyboard1.FloatingLocation = New Point(-6, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 344)
            TouchKeyboard1.ShowKeyboard(sender, CType(2, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle))

        End If

    End Sub
End Class
