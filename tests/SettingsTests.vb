Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

' The settings screens: language font, tile layout, printers, the sync server's connection and the master-data pull.
<Collection("db")>
Public Class SettingsTests
    ''' <summary>
    ''' Builds the sync server's connection from ConString with "_sync" appended to its database
    ''' name, so a database named X is reached as X_sync on the same server, port and account. Both
    ''' sync tests call it fresh each time, so neither changes the other's builder.
    ''' </summary>
    Private Shared Function SyncServer() As MySqlConnectionStringBuilder
        Dim B As New MySqlConnectionStringBuilder(ConString)
        B.Database &= "_sync"
        Return B
    End Function

    ''' <summary>
    ''' Saves a font choice and a size through POS_LANG, then checks that Load_Language applies that
    ''' same font to POS_FONT.
    ''' </summary>
    <Fact>
    Public Sub Lang_TheDefaultLanguagesSavedFontIsTheFontLoadLanguageApplies()
        UID = "ADMIN"
        Dim FontName As String = Nothing
        Using Frm As New POS.POS_LANG
            Frm.Show()
            ' FontName is overwritten on each pass, so only C_FONT3's choice, the last entry in
            ' its list, is compared at the end.
            For Each Name In {"C_FONT1", "C_FONT2", "C_FONT3"}
                Dim C As ComboBox = Ctl(Frm, Name)
                C.SelectedIndex = C.Items.Count - 1
                FontName = C.SelectedItem
            Next
            ' The size typed here as "14" is the value asserted as POS_FONT.Size after the reload.
            CType(Ctl(Frm, "T_SIZE2"), TextBox).Text = "14"
            Answer(Sub() CType(Ctl(Frm, "B_OK"), Button).PerformClick(), , DialogResult.Cancel)
        End Using
        ' The bare form only supplies a name for Load_Language, so the test checks only POS_FONT
        ' and no captions.
        Using Frm As New Form With {.Name = "LANG_FONT"}
            POS.POS_MODULE.Load_Language(Frm)
            Assert.Equal(FontName, POS.POS_MODULE.POS_FONT.Name)
            Assert.Equal(14, POS.POS_MODULE.POS_FONT.Size)
        End Using
        ' The start's test reads the seed font.
        UpdateTable("pos_sys_lang", {"LangID", "=", "ENG"}, {"FontName", "Microsoft Sans Serif", "FontSize", 10})
    End Sub

    ''' <summary>
    ''' Saves 3 as the table-group column count and expects the group strip to build that many
    ''' tiles.
    ''' </summary>
    <Fact>
    Public Sub LayoutSet_TheTableGroupColumnsSavedAreTheTilesTheStripBuilds()
        UID = "ADMIN"
        Using Frm As New POS.POS_LAYOUT_SET
            Frm.Show()
            CType(Ctl(Frm, "T_OTL_GRO_COL"), TextBox).Text = "3"
            Answer(Sub() CType(Ctl(Frm, "B_OK"), Button).PerformClick(), , DialogResult.Cancel)
        End Using
        ' The strip is built on its own, without a form, and LOAD_PAGE_COUNT is called directly,
        ' so the tile count depends only on the saved setting.
        Using Strip As New POS.CTR_OTL_GRO
            Strip.LOAD_PAGE_COUNT()
            Assert.Equal(3, CType(Ctl(Strip, "TBL"), TableLayoutPanel).Controls.Count)
        End Using
        ' Puts "5" back into POS_OTL_GRO so later tests in the "db" collection start from that
        ' value.
        UpdateTable("ame_sys_config", {"var_id", "=", "POS_OTL_GRO"}, {"var_name", "5"})
    End Sub

    ''' <summary>
    ''' A bill printer name saved through one POS_PRINTER_SET must be the text of the same box in a
    ''' new instance.
    ''' </summary>
    <Fact>
    Public Sub PrinterSet_ASavedSettingReadsBack()
        UID = "ADMIN"
        Using Frm As New POS.POS_PRINTER_SET
            Frm.Show()
            CType(Ctl(Frm, "T_BILL_PRINTER"), TextBox).Text = "Bar Printer"
            Answer(Sub() CType(Ctl(Frm, "B_OK"), Button).PerformClick(), , DialogResult.Cancel)
        End Using
        ' This instance is never shown, so the saved name has to be in the box before any Load
        ' handler would run.
        Using Frm As New POS.POS_PRINTER_SET
            Assert.Equal("Bar Printer", CType(Ctl(Frm, "T_BILL_PRINTER"), TextBox).Text)
        End Using
    End Sub

    ''' <summary>
    ''' Saves the sync connection through POS_SYN_CONFIG's M_SAVE, then opens POS_GET_MASTER and
    ''' expects the same database and port there.
    ''' </summary>
    <Fact>
    Public Sub SynConfig_ATestedConnectionIsSavedForGetMaster()
        Dim S As MySqlConnectionStringBuilder = SyncServer()
        ' POSSyncConfig.dat sits beside the executable, and the Finally block deletes it even when
        ' an assertion fails, so no later test finds a saved connection.
        Dim Dat As String = Application.StartupPath & "\POSSyncConfig.dat"
        Try
            Using Frm As New POS.POS_SYN_CONFIG
                Frm.Show()
                CType(Ctl(Frm, "txtServer"), TextBox).Text = S.Server
                ' The builder's Port is an unsigned number and is turned into the box's text here;
                ' the assertion below compares it through CStr in the same way.
                CType(Ctl(Frm, "txtPort"), TextBox).Text = S.Port
                CType(Ctl(Frm, "txtUsername"), TextBox).Text = S.UserID
                CType(Ctl(Frm, "txtPassword"), TextBox).Text = S.Password
                CType(Ctl(Frm, "cmbDatabase"), ComboBox).Text = S.Database
                Answer(Sub() Menu(Frm, "M_SAVE"), , DialogResult.Cancel)
            End Using
            Using Frm As New POS.POS_GET_MASTER
                Frm.Show()
                Assert.Equal(S.Database, CType(Ctl(Frm, "lblServerDB"), TextBox).Text)
                Assert.Equal(CStr(S.Port), CType(Ctl(Frm, "txtPort2"), TextBox).Text)
            End Using
        Finally
            IO.File.Delete(Dat)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that M_SAVE on POS_GET_MASTER pulls a listed table from the sync server and that the
    ''' server's rows replace the local ones instead of being added to them.
    ''' </summary>
    <Fact>
    Public Sub GetMaster_ReplacesTheLocalRowsOfAListedTableWithTheSyncServers()
        Dim S As MySqlConnectionStringBuilder = SyncServer()
        ' The sync database gets exactly one group, SRV1, from a two-statement batch run straight
        ' on the connection SyncServer builds.
        Using Con As New MySqlConnection(S.ConnectionString), Cmd As New MySqlCommand("DELETE FROM pos_otl_gro; INSERT INTO pos_otl_gro (var_id, var_name) VALUES ('SRV1', 'Terrace')", Con)
            Con.Open() : Cmd.ExecuteNonQuery()
        End Using
        ' Every listed table except pos_otl_gro is removed from the list, so the pull touches only
        ' that table.
        DeleteTable("pos_sys_syn_master_tbl", "var_id", "<>", "pos_otl_gro")
        ' LOC1 exists only locally, and the final assertion proves that it was dropped.
        InsertTable("pos_otl_gro", "var_id", "LOC1", "var_name", "Local")
        Using Frm As New POS.POS_GET_MASTER
            Frm.Show()
            CType(Ctl(Frm, "txtServer2"), TextBox).Text = S.Server
            CType(Ctl(Frm, "txtPort2"), TextBox).Text = S.Port
            CType(Ctl(Frm, "txtUserName2"), TextBox).Text = S.UserID
            CType(Ctl(Frm, "txtPassword2"), TextBox).Text = S.Password
            CType(Ctl(Frm, "lblServerDB"), TextBox).Text = S.Database
            ' Boxes is handed to Answer as its last argument, and the wait loop below ends once
            ' that list holds an entry.
            Dim Boxes As New List(Of String)
            Answer(Sub()
                       Menu(Frm, "M_SAVE")
                       ' The pull runs on its own thread and ends with a message box.
                       Dim Until As Date = Now.AddSeconds(20)
                       ' DoEvents keeps the form's message loop running while the test polls every
                       ' 20 ms; the 20-second cap ends the wait if no box ever appears.
                       Do Until Boxes.Count > 0 OrElse Now > Until
                           Application.DoEvents() : Threading.Thread.Sleep(20)
                       Loop
                   End Sub, , DialogResult.Cancel, Boxes)
        End Using
        ' Only SRV1 should be left: the local LOC1 was removed and the server's row was copied in.
        Assert.Equal({"SRV1"}, GetTable("pos_otl_gro", "var_id").AsEnumerable.Select(Function(r) CStr(r(0))).ToArray)
    End Sub
End Class
