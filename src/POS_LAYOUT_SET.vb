' Edits the POS screen layout settings: group, column and row counts for items, outlets, add-ons
' and take-away, plus a flag for showing add-ons. The constructor fills the controls from the
' third table returned by the load procedure, matching each row's var_id to a control.
' MyInsert_Detail writes each value back to ame_sys_config under the same var_id keys, so a key
' renamed on one side must be renamed on the other. The OK button, and a Yes answer at closing,
' both lead to that save.
Imports CustomClass.CustomModule

Public Class POS_LAYOUT_SET
    Dim Edited As Boolean
    Public Sub New()

        InitializeComponent()
        Try
            Dim TmpDs As DataSet = GetProcedure("AME_PRO_LOAD_MT_GEN_SET")
            ' If the procedure returns fewer than three tables, Tables(2) throws, and the Catch
            ' reports the error instead of failing construction.
            If TmpDs.Tables(2).Rows.Count > 0 Then
                TmpDs.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(
                Sub(R)
                    ' Ids are upper-cased before matching, so key case in the data does not
                    ' matter; rows with any other id are ignored and their controls keep their
                    ' designer text.
                    Select Case UCase(R("var_id"))
                        Case "POS_ITE_GRO" : T_ITE_GRO_COL.Text = R("var_name")
                        Case "POS_ITE_COL" : T_ITE_COL.Text = R("var_name")
                        Case "POS_ITE_ROW" : T_ITE_ROW.Text = R("var_name")
                        ' Saving writes this flag as the text TRUE or FALSE, which ToBoolean reads
                        ' back here.
                        Case "POS_ADD_ON" : K_SHOW_ADDON.Checked = ToBoolean(R("var_name"))
                        Case "POS_OTL_GRO" : T_OTL_GRO_COL.Text = R("var_name")
                        Case "POS_OTL_COL" : T_OTL_COL.Text = R("var_name")
                        Case "POS_OTL_ROW" : T_OTL_ROW.Text = R("var_name")
                        Case "POS_ADD_ON_COL" : T_ITE_ADDON_COL.Text = R("var_name")

                        Case "POS_TAKE_AWAY_COL" : T_TAKE_COL.Text = R("var_name")
                        Case "POS_TAKE_AWAY_ROW" : T_TAKE_ROW.Text = R("var_name")


                    End Select

                End Sub
                            )
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.EROR, MSG_KEY.LOAD_ERROR, ex.Message)
        End Try
    End Sub


    Sub MyInsert_Detail()
        Try
            ' A True result from MyPermission resets DialogResult so the form stays open, and
            ' nothing is written.
            If MyPermission(FrmRep.POS_LAYOUT_SET, Permission.Save, UCase(Name)) Then Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub


            ' The parsed Double is narrowed to Integer with banker's rounding, so 2.5 is stored as
            ' 2 and 3.5 as 4.
            Dim L_OTL_GRO As Integer = ToDouble(T_OTL_GRO_COL.Text.Trim, 0)
            Dim L_OTL_COL As Integer = ToDouble(T_OTL_COL.Text.Trim, 0)
            Dim L_OTL_ROW As Integer = ToDouble(T_OTL_ROW.Text.Trim, 0)

            Dim L_ITE_GRO As Integer = ToDouble(T_ITE_GRO_COL.Text.Trim, 0)
            Dim L_ITE_COL As Integer = ToDouble(T_ITE_COL.Text.Trim, 0)
            Dim L_ITE_ROW As Integer = ToDouble(T_ITE_ROW.Text.Trim, 0)

            Dim L_ITE_ADDON As Integer = ToDouble(T_ITE_ADDON_COL.Text.Trim, 0)
            Dim L_SHOW_ITE_ADDON As String = If(K_SHOW_ADDON.Checked = True, "TRUE", "FALSE")


            Dim L_TAKE_AWAY_COL As Integer = ToDouble(T_TAKE_COL.Text.Trim, 0)
            Dim L_TAKE_AWAY_ROW As Integer = ToDouble(T_TAKE_ROW.Text.Trim, 0)



            ' Each key is written in its own call, so an exception partway leaves the earlier keys
            ' updated and skips the rest.
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_ITE_GRO"}, {"var_name", L_ITE_GRO})
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_ITE_COL"}, {"var_name", L_ITE_COL})
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_ITE_ROW"}, {"var_name", L_ITE_ROW})

            UpdateTable("ame_sys_config", {"var_id", "=", "POS_OTL_GRO"}, {"var_name", L_OTL_GRO})
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_OTL_COL"}, {"var_name", L_OTL_COL})
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_OTL_ROW"}, {"var_name", L_OTL_ROW})

            UpdateTable("ame_sys_config", {"var_id", "=", "POS_ADD_ON_COL"}, {"var_name", L_ITE_ADDON})

            UpdateTable("ame_sys_config", {"var_id", "=", "POS_ADD_ON"}, {"var_name", L_SHOW_ITE_ADDON})

            UpdateTable("ame_sys_config", {"var_id", "=", "POS_TAKE_AWAY_COL"}, {"var_name", L_TAKE_AWAY_COL})
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_TAKE_AWAY_ROW"}, {"var_name", L_TAKE_AWAY_ROW})

            Loading_Message(CustomClass.CustomModule.MSG_TYPE.INFO, CustomClass.CustomModule.MSG_KEY.SAVE_DONE)
        Catch ex As Exception
            ' Resetting DialogResult keeps the dialog open after a failed save, so the entered
            ' values are not lost.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Loading_Message(MSG_TYPE.EROR, MSG_KEY.LOAD_ERROR, ex.Message)
        End Try
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Edited Then
            ' Yes saves through the OK button, Cancel stops the close, and No closes without
            ' saving.
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, CustomClass.CustomModule.AppMsg)
                Case MsgBoxResult.Yes : B_OK.PerformClick()
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub

    Sub B_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_OK.Click
        If sender Is B_OK _
        Then MyInsert_Detail() _
        Else Me.Close()
    End Sub

    Sub POS_LAYOUT_SET_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub

    Private Sub T_OTL_GRO_COL_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_OTL_COL.KeyPress, T_OTL_GRO_COL.KeyPress, T_OTL_ROW.KeyPress, T_ITE_COL.KeyPress, T_ITE_GRO_COL.KeyPress, T_ITE_ROW.KeyPress, T_ITE_ADDON_COL.KeyPress, T_TAKE_COL.KeyPress, T_TAKE_ROW.KeyPress
        ' One handler covers all nine numeric boxes, leaving the key filtering to IntegerInput.
        IntegerInput(e, sender)
    End Sub
End Class
