' Lets the user pick a font name, a font size and one default language for each of the Khmer,
' English and Chinese rows of the pos_sys_lang table. Load fills three font lists with the
' installed font families and reads the stored settings into them. The three check picture boxes
' keep their on/off state in Tag and share the B1/B2 images loaded at start. OK validates every
' field before writing all three rows, and Disposed frees the two images.
Imports CustomClass.CustomModule

Public Class POS_LANG

    Private B1, B2 As Bitmap
    Private Edited As Boolean

    ''' <summary>
    ''' OK and Cancel share this handler, and Cancel only closes. When MyPermission returns True,
    ''' DialogResult is reset to None and nothing is saved. The checks run in order and the first
    ''' failure shows its warning and stops, so no row is written unless all six fields pass.
    ''' </summary>
    Public Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click, B_CANCEL.Click
        If sender Is B_OK Then
            If MyPermission(FrmRep.POS_LAYOUT_SET, Permission.UPDATE, Microsoft.VisualBasic.UCase(Me.Name)) Then
                Me.DialogResult = System.Windows.Forms.DialogResult.None
                Exit Sub
            End If
            If C_FONT1.SelectedIndex < 0 Then
                MsgBox("Invalid Khmer Font Name", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "WARNING")
                Exit Sub
            End If
            If ToDouble(T_SIZE1.Text.Trim, 0) <= 0 Then
                MsgBox("Invalid Khmer Font Size", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "WARNING")
                Exit Sub
            End If
            If C_FONT2.SelectedIndex < 0 Then
                MsgBox("Invalid English Font Name", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "WARNING")
                Exit Sub
            End If
            If ToDouble(T_SIZE2.Text.Trim, 0) <= 0 Then
                MsgBox("Invalid English Font Size", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "WARNING")
                Exit Sub
            End If
            If C_FONT3.SelectedIndex < 0 Then
                MsgBox("Invalid Chinese Font Name", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "WARNING")
                Exit Sub
            End If
            If ToDouble(T_SIZE3.Text.Trim, 0) <= 0 Then
                MsgBox("Invalid Chinese Font Size", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "WARNING")
                Exit Sub
            End If

            Dim FontName As String = C_FONT1.SelectedItem
            ' CInt rounds to the nearest integer and sends halves to the even one, so 10.5 is
            ' stored as 10 and 11.5 as 12.
            Dim Size As Integer = CInt(ToDouble(T_SIZE1.Text.Trim, 0))
            ' The Tag holds the Boolean state that Load and P_CHECK1_Click keep in step with the
            ' picture shown.
            Dim K_Default As Boolean = P_CHECK1.Tag
            ' Only the row whose LangID is KH is updated, and its FontName, FontSize and
            ' tin_default are all overwritten.
            UpdateTable("pos_sys_lang", {"LangID", "=", "KH"}, {"FontName", FontName, "FontSize", Size, "tin_default", K_Default})

            FontName = C_FONT2.SelectedItem
            Size = CInt(ToDouble(T_SIZE2.Text.Trim, 0))
            Dim E_Default As Boolean = P_CHECK2.Tag
            UpdateTable("pos_sys_lang", {"LangID", "=", "ENG"}, {"FontName", FontName, "FontSize", Size, "tin_default", E_Default})

            FontName = C_FONT3.SelectedItem
            Size = CInt(ToDouble(T_SIZE3.Text.Trim, 0))
            Dim C_Default As Boolean = P_CHECK3.Tag
            UpdateTable("pos_sys_lang", {"LangID", "=", "CHI"}, {"FontName", FontName, "FontSize", Size, "tin_default", C_Default})

            ' The success message appears only after all three updates have been issued.
            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Success)
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub POS_LANG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
        C_FONT1.Items.Clear()
        C_FONT2.Items.Clear()
        C_FONT3.Items.Clear()
        Dim installedFontCollection = New System.Drawing.Text.InstalledFontCollection()

        ' The same family names go into all three lists, so any installed font can be chosen for
        ' any language.
        For Each item As System.Drawing.FontFamily In installedFontCollection.Families
            C_FONT1.Items.Add(item.Name)
            C_FONT2.Items.Add(item.Name)
            C_FONT3.Items.Add(item.Name)
        Next
        ' SafeImageFromFile gives Nothing if the image file is missing and does not lock it.
        B1 = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\UNCHECK.PNG")
        B2 = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\CHECK.PNG")

        ' Only rows with IsFormLang equal to 1 are read, and a null IsFormLang counts as 0. Rows
        ' with any LangID other than KH, ENG or CHI are ignored by the Select below.
        Dim dt As DataTable = GetTable("pos_sys_lang T1", "T1.LangID,T1.LangName,T1.FontName,T1.FontSize,T1.tin_default", , {"COALESCE(T1.IsFormLang,0)", "=", 1})
        For Each row As DataRow In dt.Rows
            Select Case row("LangID")
                Case "KH"
                    P_CHECK1.Tag = ToBoolean(row("tin_default"))
                    ' B2 shows the checked state and B1 the unchecked one.
                    P_CHECK1.Image = If(P_CHECK1.Tag = True, B2, B1)
                    ' If the stored name matches an installed font it becomes selected. If it
                    ' doesn't, SelectedIndex stays -1 and OK will reject the save.
                    C_FONT1.Text = row("FontName")
                    T_SIZE1.Text = ToDouble(row("FontSize"), 0)

                Case "ENG"
                    P_CHECK2.Tag = ToBoolean(row("tin_default"))
                    P_CHECK2.Image = If(P_CHECK2.Tag = True, B2, B1)
                    C_FONT2.Text = row("FontName")
                    T_SIZE2.Text = ToDouble(row("FontSize"), 0)

                Case "CHI"
                    P_CHECK3.Tag = ToBoolean(row("tin_default"))
                    P_CHECK3.Image = If(P_CHECK3.Tag = True, B2, B1)
                    C_FONT3.Text = row("FontName")
                    T_SIZE3.Text = ToDouble(row("FontSize"), 0)
            End Select
        Next
    End Sub

    Private Sub T_OTL_GRO_COL_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Call IntegerInput(e, sender)
    End Sub
    ''' <summary>
    ''' All three size boxes share this handler, and DoubleInput filters each keypress.
    ''' </summary>
    Private Sub T_SIZE1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_SIZE1.KeyPress, T_SIZE2.KeyPress, T_SIZE3.KeyPress
        Call DoubleInput(e, sender)
    End Sub


    ''' <summary>
    ''' The three boxes act like radio buttons. Checking one clears the other two, and clicking a
    ''' box that is already checked does nothing, so the default can be moved but not removed.
    ''' </summary>
    Private Sub P_CHECK1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_CHECK1.Click, P_CHECK2.Click, P_CHECK3.Click
        Dim P As PictureBox = CType(sender, PictureBox)
        If P.Tag = False Then
            P.Tag = True
            P.Image = B2
            If P IsNot P_CHECK1 Then
                P_CHECK1.Tag = False
                P_CHECK1.Image = B1
            End If
            If P IsNot P_CHECK2 Then
                P_CHECK2.Tag = False
                P_CHECK2.Image = B1
            End If
            If P IsNot P_CHECK3 Then
                P_CHECK3.Tag = False
                P_CHECK3.Image = B1
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Nothing checks are needed because SafeImageFromFile returns Nothing when an image file
    ''' is missing.
    ''' </summary>
    Private Sub POS_LANG_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If B1 IsNot Nothing Then B1.Dispose()
        If B2 IsNot Nothing Then B2.Dispose()
    End Sub
End Class
