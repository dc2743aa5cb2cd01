Imports CustomClass.CustomModule

''' <summary>
''' The start: reads the connection string from the setting, signs the user in, loads the decimal places
''' and the default location, and runs the main window F with one menu entry per screen.
''' </summary>
Public Module Startup
    ''' <summary>
    ''' Screens named here are shown modally by OpenScreen and disposed when closed; every other
    ''' screen becomes an MDI child of F.
    ''' </summary>
    Private ReadOnly Dialogs() As String = {"POS_SHIFT_OPEN", "POS_SHIFT_LIST", "POS_CARD_BAL", "POS_CUR_SET", "POS_LANG", "POS_LAYOUT_SET", "POS_PRINTER_SET", "POS_SYN_CONFIG", "POS_GET_MASTER"}

    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        ' Set before the sign-in dialog, since SignIn reads ame_user through GetTable.
        ConString = Configuration.ConfigurationManager.AppSettings("ConString")
        AppMsg = "POS"
        Using Frm As New SIGN_IN
            ' Closing or cancelling the sign-in ends Main, so the main window never runs without a
            ' signed-in UID.
            If Frm.ShowDialog() <> DialogResult.OK Then Exit Sub
        End Using
        LOAD_DECIMAL_PLACE()
        Dim LANG As DataTable = GetTable("pos_sys_lang T1", "T1.LangID", Nothing, {"T1.tin_default", "=", 1}, Nothing, Nothing)
        ' With no default language row _Lag keeps its value, and the same holds for POS_DEF_LOC
        ' below when no location is flagged default.
        If LANG.Rows.Count > 0 Then _Lag = LCase(LANG(0)("LangID"))
        Dim DT As DataTable = GetTable("ame_mt_loc T1", "T1.var_id", Nothing, {"T1.tin_default", "=", 1}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then POS_DEF_LOC = DT(0)("var_id")
        ' Application.Run returns when F closes, which ends the program.
        Application.Run(MainWindow())
    End Sub

    ''' <summary>F, with one menu entry per screen.</summary>
    Function MainWindow() As Form
        ' F is kept in the shared field because OpenScreen makes it the MDI parent of each new
        ' child.
        F = New SYSMAIN.SYSMAIN
        Dim Screens As New ToolStripMenuItem("Screens")
        F.MAIN.Items.Add(Screens)
        For Each T As Type In {
                GetType(POS_SHIFT),
                GetType(AR_IN_POS),
                GetType(POS_SHIFT_OPEN),
                GetType(POS_SHIFT_LIST),
                GetType(POS_LOC),
                GetType(POS_LOC_ITE),
                GetType(POS_OTL_GRO),
                GetType(POS_PMT_MET),
                GetType(POS_AUTH),
                GetType(POS_CUR_NOTE),
                GetType(POS_CUR_SET),
                GetType(POS_LANG),
                GetType(POS_LAYOUT_SET),
                GetType(POS_PRINTER_SET),
                GetType(POS_SYN_CONFIG),
                GetType(POS_GET_MASTER),
                GetType(POS_SALE_RES),
                GetType(POS_CARD_TYPE),
                GetType(POS_CARD),
                GetType(POS_CARD_TRAN)}
            ' The item caption is the type name, which OpenScreen also uses for the permission
            ' check and to find an open child; each lambda keeps its own T, since a For Each
            ' variable is new in every pass.
            Screens.DropDownItems.Add(T.Name, Nothing, Sub(sender, e) OpenScreen(T))
        Next
        For Each A As POS_CARD_BAL.ENUM_ACTION In [Enum].GetValues(GetType(POS_CARD_BAL.ENUM_ACTION))
            ' One item per ENUM_ACTION value, captioned "POS_CARD_BAL " plus the value name.
            Screens.DropDownItems.Add("POS_CARD_BAL " & A.ToString, Nothing, Sub(sender, e) OpenCardBal(A))
        Next
        Return F
    End Function

    ''' <summary>Picks a card with the card lookup and opens POS_CARD_BAL on it to refill, refund or transfer its balance.</summary>
    Sub OpenCardBal(Action As POS_CARD_BAL.ENUM_ACTION)
        If MyPermission(FrmRep.FormAccess, Permission.ViewPer, "POS_CARD_BAL") Then Exit Sub
        Using DLG As New DIALOG
            DLG.Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
            DLG.Pro_Param.AddRange({"", "FALSE"})
            If DLG.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' The card id is the first cell of the first selected row of the lookup grid.
            Using Frm As New POS_CARD_BAL With {.CardID = DLG.dgv.SelectedRows(0).Cells(0).Value, .ACTION = Action}
                Frm.ShowDialog()
            End Using
        End Using
    End Sub

    ''' <summary>The rule of POS_CHECK_ADMIN: the ame_user row, its password decrypted and the "[USER]" part removed.</summary>
    Function SignIn(User As String, Pwd As String) As Boolean
        Dim DT As DataTable = GetTable("ame_user T1", "T1.var_id,T1.var_pwd", Nothing, {"T1.var_id", "=", User}, Nothing, Nothing)
        If DT.Rows.Count <= 0 Then Return False
        ' The stored password is decrypted, the user id in upper case within brackets is removed,
        ' and the rest must equal the typed password exactly: for user ann, a decrypted "pw[ANN]"
        ' leaves "pw".
        If New AMESecurity().MyDec(NullOK(DT(0)("var_pwd"))).Replace("[" & User.ToUpper & "]", "") <> Pwd Then Return False
        ' UID takes the id as stored in the row, not as typed.
        UID = DT(0)("var_id")
        Return True
    End Function

    ''' <summary>Opens a screen as the other forms open theirs: an MDI child of F (or a dialog), after MyPermission.</summary>
    Sub OpenScreen(T As Type)
        If MyPermission(FrmRep.FormAccess, Permission.ViewPer, T.Name) Then Exit Sub
        If Dialogs.Contains(T.Name) Then
            ' Activator.CreateInstance needs a public parameterless constructor on each listed
            ' type.
            Using Frm As Form = Activator.CreateInstance(T)
                Frm.ShowDialog()
            End Using
            Exit Sub
        End If
        ' An open child that GetChild finds by the type name is reused; only when none comes back
        ' is a new one made, parented to F and listed with F.AddToOpenWindows.
        Dim Child As Form = GetChild(T.Name, T.Name)
        If IsNothing(Child) Then
            Child = Activator.CreateInstance(T)
            Child.MdiParent = F
            F.AddToOpenWindows(Child.Name, Child.Tag, Child.Text)
        End If
        ' BringToFront and Show raise a reused child as well as a new one.
        Child.BringToFront()
        Child.Show()
    End Sub

    Private Class SIGN_IN
        Inherits Form
        Private T_USER As New TextBox, T_PWD As New TextBox With {.UseSystemPasswordChar = True}
        Private WithEvents B_OK As New Button With {.Text = "OK"}

        Sub New()
            Text = AppMsg
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(260, 120)
            Dim L_USER As New Label With {.Text = "User", .Location = New Point(10, 13), .Width = 70}
            Dim L_PWD As New Label With {.Text = "Password", .Location = New Point(10, 43), .Width = 70}
            T_USER.SetBounds(90, 10, 160, 22)
            T_PWD.SetBounds(90, 40, 160, 22)
            B_OK.SetBounds(170, 80, 80, 28)
            Controls.AddRange({L_USER, T_USER, L_PWD, T_PWD, B_OK})
            AcceptButton = B_OK
        End Sub

        Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
            ' Both boxes are trimmed, so spaces around the password are not compared.
            If SignIn(T_USER.Text.Trim, T_PWD.Text.Trim) Then
                DialogResult = DialogResult.OK
            Else
                ' On failure DialogResult stays unset, so the dialog remains open for another try.
                MsgBox("Invalid user name or password.", MsgBoxStyle.Exclamation, AppMsg)
            End If
        End Sub
    End Class
End Module
