Imports System.Windows.Forms

' The start: sign-in against ame_user, and Load_Language's font and captions.
<Collection("db")>
Public Class StartTests

    <Fact>
    Public Sub SignIn_AcceptsTheRightPasswordAndRefusesAWrongOne()
        Assert.False(POS.Startup.SignIn("ADMIN", "wrong"))
        Assert.True(POS.Startup.SignIn("ADMIN", "admin"))
        Assert.Equal("ADMIN", UID)
    End Sub

    <Fact>
    Public Sub LoadLanguage_SetsTheFontAndTheCaptions()
        InsertTable("pos_sys_form_lang", "keyword", "L_USER", "formname", "LANG_FORM", "var_eng", "Cashier")
        Using Frm As New Form With {.Name = "LANG_FORM"}
            Dim L_USER As New Label With {.Name = "L_USER", .Text = "User"}
            Frm.Controls.Add(L_USER)
            POS.POS_MODULE.Load_Language(Frm)
            Assert.Equal("Cashier", L_USER.Text)
            Assert.Equal(10, POS.POS_MODULE.POS_FONT.Size)
        End Using
    End Sub

    <Fact>
    Public Sub EachMenuEntry_OpensItsScreen()
        UID = "ADMIN"
        InsertTable("pos_card", "var_id", "MENUCARD", "dou_amt", 0)
        Dim Errors As New List(Of String), Opened As New List(Of String), Entries As New List(Of String)
        Dim OnError As Threading.ThreadExceptionEventHandler = Sub(s, e) Errors.Add(e.Exception.ToString)
        AddHandler Application.ThreadException, OnError
        Using Main As Form = POS.Startup.MainWindow()
            Main.Show()
            ' A screen opened as a dialog (or a message box) is closed by the timer once it is up; the card lookup of
            ' an entry of POS_CARD_BAL (one per action) takes its first card.
            Answer(Sub()
                       For Each Item As ToolStripItem In CType(Main.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems
                           Entries.Add(Item.Text.Split(" "c)(0))
                           Item.PerformClick()
                           Application.DoEvents()
                       Next
                   End Sub, Sub(Frm)
                                If TypeOf Frm Is DIALOG Then Frm.DialogResult = DialogResult.OK : Exit Sub
                                Opened.Add(Frm.Name) : Frm.Close()
                            End Sub, DialogResult.None)
            Opened.AddRange(Main.MdiChildren.Select(Function(x) x.Name))
        End Using
        RemoveHandler Application.ThreadException, OnError
        Assert.Empty(Errors)
        ' Each entry opened its own screen, and no message box came up.
        Assert.Equal(Entries.OrderBy(Function(x) x), Opened.OrderBy(Function(x) x))
    End Sub
End Class
