' Holds point-of-sale settings shared across forms, plus the helpers that fill and use them.
' LOAD_DECIMAL_PLACE fills the decimal, currency and default-customer fields from the default
' location. Load_Language and SetLanguage translate a form's controls from a stored-procedure
' result. INSERT_CTR_LANG and GET_CTR record a form's control names into pos_sys_form_lang. Two
' on-screen keyboards are built for DotNetBar, a pole display is driven over a serial port, and a
' cash drawer code is sent as raw bytes through the Windows spooler. Module fields carry state
' between calls, so LOAD_DECIMAL_PLACE and Load_Language must run before code reads what they
' fill, and GET_CTR needs the DT_CTR that INSERT_CTR_LANG creates.
Imports MySql.Data.MySqlClient
Imports System.Runtime.InteropServices
Imports DevComponents.DotNetBar.Keyboard
Imports CustomClass
Imports CustomClass.CustomModule

Public Module POS_MODULE
    ''' <summary>
    ''' Decimal-place counts start at 2 and keep that value until LOAD_DECIMAL_PLACE replaces them
    ''' from the database.
    ''' </summary>
    Public POS_DEC_PRICE As Integer = 2
    Public POS_DEC_AMT As Integer = 2
    Public POS_DEC_PER As Integer = 2
    Public POS_DEC_RATE As Integer = 2
    Public POS_DEC_QTY As Integer = 2
    Public POS_DEF_LOC As String = ""
    Public POS_DEF_SHIFT As String = ""
    Public POS_CUR_SYM As String = "$"
    Public POS_COLOR1 As Color = Color.FromArgb(164, 55, 58)
    Public POS_COLOR2 As Color = Color.FromArgb(34, 43, 53)
    Public POS_COLOR3 As Color = Color.FromArgb(185, 188, 192)
    Public POS_COLOR4 As Color = Color.FromArgb(229, 229, 229)
    Public POS_ADMIN As Boolean = False
    ''' <summary>
    ''' Inside SendtextToVFD this field is shadowed by a parameter of the same name, so that method
    ''' uses the port it is given, not this value.
    ''' </summary>
    Public ComPort As String = ""
    ''' <summary>
    ''' The four default-customer strings below are Nothing until LOAD_DECIMAL_PLACE assigns them,
    ''' either from the query or from its fallback values.
    ''' </summary>
    Public POS_DEF_CUS_ID As String
    Public POS_DEF_CUS_NAME As String
    Public POS_DEF_PRICECODE As String
    Public POS_DEF_CUR As String
    Public POS_DEF_CARD_ID As String
    Public DT_AUTH As DataTable
    ''' <summary>
    ''' Set by Load_Language from the first row of the language result. It stays Nothing until a
    ''' language row has been loaded, and SetLanguage applies whatever it holds.
    ''' </summary>
    Public POS_FONT As Font
    ''' <summary>
    ''' Holds the result of the most recent Load_Language call only. Table 0 supplies the font, and
    ''' table 1 supplies the Keyword to var_id text pairs that SetLanguage looks up.
    ''' </summary>
    Public DS_LANG As DataSet
    ''' <summary>
    ''' DT_CTR and DA_CTR are created by INSERT_CTR_LANG and appended to by GET_CTR, so GET_CTR
    ''' fails with a null reference if it is called before INSERT_CTR_LANG has created the table.
    ''' </summary>
    Public DT_CTR As DataTable
    Public DA_CTR As MySqlDataAdapter


    ''' <summary>
    ''' Reads decimal places, currency symbol and default customer for the location flagged as
    ''' default. The query joins location to customer, the customer's currency to its decimal
    ''' settings, and that to the currency record. Only the first returned row is used, and when
    ''' none comes back each field is reset to a fixed default.
    ''' </summary>
    Sub LOAD_DECIMAL_PLACE()
        Dim DT As DataTable = GetTable("ame_mt_loc T1 INNER JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id" _
                                       & " INNER JOIN ame_sys_decimal T3 ON T2.var_cur = T3.var_id" _
              & " INNER JOIN ame_mt_cur T4 ON T3.var_id = T4.var_id", "T3.int_qty,T3.int_price,T3.int_amt,T3.int_per,T3.int_rate,T4.var_symbol,T2.var_id AS var_cusid,T2.var_name AS var_cusname,T2.var_pricecode,T2.var_cur", Nothing, {"T1.tin_default", "=", 1}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            POS_DEC_AMT = ToDouble(DT(0)("int_amt"), 2)
            POS_DEC_PER = ToDouble(DT(0)("int_per"), 2)
            POS_DEC_PRICE = ToDouble(DT(0)("int_price"), 2)
            POS_DEC_RATE = ToDouble(DT(0)("int_rate"), 2)
            POS_DEC_QTY = ToDouble(DT(0)("int_qty"), 2)
            POS_CUR_SYM = NullOK(DT(0)("var_symbol"))
            POS_DEF_CUS_ID = NullOK(DT(0)("var_cusid"))
            POS_DEF_CUS_NAME = NullOK(DT(0)("var_cusname"))
            POS_DEF_PRICECODE = NullOK(DT(0)("var_pricecode"))
            POS_DEF_CUR = NullOK(DT(0)("var_cur"))
        Else
            ' Reached when the joins find no row. This happens, for example, when no location has
            ' tin_default = 1, or when its customer lacks a matching currency or decimal row,
            ' because inner joins drop such rows.
            POS_DEC_AMT = 2
            POS_DEC_PER = 2
            POS_DEC_PRICE = 2
            POS_DEC_RATE = 2
            POS_DEC_QTY = 2
            POS_CUR_SYM = "$"
            POS_DEF_CUS_ID = "C00001"
            POS_DEF_CUS_NAME = "General"
            POS_DEF_PRICECODE = "Retail"
            POS_DEF_CUR = "USD"

        End If
    End Sub
    ''' <summary>
    ''' Builds a DotNetBar keyboard with five layouts added in a fixed order: 0 lowercase, 1
    ''' uppercase, 2 lowercase with Ctrl, 3 symbols and digits, 4 uppercase with toggled Shift keys.
    ''' The trailing integers given to the Shift, Ctrl and &amp;123 keys match those positions, so
    ''' reordering the Layouts.Add calls changes which layout each of those keys opens.
    ''' </summary>
    Function CreateDefaultKeyboard() As Keyboard
        Dim Keyboard As New Keyboard()
        Dim Layout As LinearKeyboardLayout

        ' Create layout for lowercase alpha numeric characters
        Layout = New LinearKeyboardLayout()
        ' This first layout takes index 0 in Keyboard.Layouts, the value that the Shift keys of
        ' layouts 1 and 4 pass to come back to lowercase.
        Keyboard.Layouts.Add(Layout)

        ' Row 1
        Layout.AddKey("q")
        Layout.AddKey("w")
        Layout.AddKey("e")
        Layout.AddKey("r")
        Layout.AddKey("t")
        Layout.AddKey("y")
        Layout.AddKey("u")
        Layout.AddKey("i")
        Layout.AddKey("o")
        Layout.AddKey("p")
        ' The second argument is a key string in SendKeys syntax, so braces name special keys such
        ' as {BACKSPACE}. Later layouts prefix ^ for Ctrl and + for Shift.
        Layout.AddKey("Backspace", "{BACKSPACE}", "", 21)
        Layout.AddLine()

        ' Row 2
        Layout.AddSpace(4)
        Layout.AddKey("a")
        Layout.AddKey("s")
        Layout.AddKey("d")
        Layout.AddKey("f")
        Layout.AddKey("g")
        Layout.AddKey("h")
        Layout.AddKey("j")
        Layout.AddKey("k")
        Layout.AddKey("l")
        Layout.AddKey("'")
        Layout.AddKey("Enter", "{ENTER}", "", 17)
        Layout.AddLine()

        ' Row 3
        Layout.AddKey("Shift", "", "", , , KeyStyle.Dark, 1)
        Layout.AddKey("z")
        Layout.AddKey("x")
        Layout.AddKey("c")
        Layout.AddKey("v")
        Layout.AddKey("b")
        Layout.AddKey("n")
        Layout.AddKey("m")
        Layout.AddKey(",")
        Layout.AddKey(".")
        Layout.AddKey("?")
        Layout.AddKey("Shift", "", "", , , KeyStyle.Dark, 1)
        Layout.AddLine()

        ' Row 4
        Layout.AddKey("Ctrl", "", "", , , KeyStyle.Dark, 2)
        Layout.AddKey("&123", "", "", , , KeyStyle.Dark, 3)
        ' Parentheses have a special meaning in SendKeys syntax, so the closing one is wrapped in
        ' braces to be sent literally.
        Layout.AddKey(":-)", ":-{)}", "", , , KeyStyle.Dark)
        Layout.AddKey(" ", , , 76)
        ' Plain {LEFT} and {RIGHT} move the caret. The uppercase layouts send +{LEFT} and
        ' +{RIGHT}, which hold Shift and so extend the selection.
        Layout.AddKey("<", "{LEFT}", , , , KeyStyle.Dark)
        Layout.AddKey(">", "{RIGHT}", , , , KeyStyle.Dark)

        ' Add layout for uppercase alpha numeric characters
        Layout = New LinearKeyboardLayout()
        Keyboard.Layouts.Add(Layout)

        ' Row 1
        Layout.AddKey("Q", , , , , , -2)
        Layout.AddKey("W", , , , , , -2)
        Layout.AddKey("E", , , , , , -2)
        Layout.AddKey("R", , , , , , -2)
        Layout.AddKey("T", , , , , , -2)
        Layout.AddKey("Y", , , , , , -2)
        Layout.AddKey("U", , , , , , -2)
        Layout.AddKey("I", , , , , , -2)
        Layout.AddKey("O", , , , , , -2)
        Layout.AddKey("P", , , , , , -2)
        Layout.AddKey("Backspace", "{BACKSPACE}", "", 21)
        Layout.AddLine()

        ' Row 2
        Layout.AddSpace(4)
        Layout.AddKey("A", , , , , , -2)
        Layout.AddKey("S", , , , , , -2)
        Layout.AddKey("D", , , , , , -2)
        Layout.AddKey("F", , , , , , -2)
        Layout.AddKey("G", , , , , , -2)
        Layout.AddKey("H", , , , , , -2)
        Layout.AddKey("J", , , , , , -2)
        Layout.AddKey("K", , , , , , -2)
        Layout.AddKey("L", , , , , , -2)
        Layout.AddKey("""", , , , , , -2)
        Layout.AddKey("Enter", "{ENTER}", "", 17)
        Layout.AddLine()

        ' Row 3
        Layout.AddKey("Shift", "", "", , , KeyStyle.Pressed, 0, 4)
        Layout.AddKey("Z", , , , , , -2)
        Layout.AddKey("X", , , , , , -2)
        Layout.AddKey("C", , , , , , -2)
        Layout.AddKey("V", , , , , , -2)
        Layout.AddKey("B", , , , , , -2)
        Layout.AddKey("N", , , , , , -2)
        Layout.AddKey("M", , , , , , -2)
        Layout.AddKey(";", , , , , , -2)
        Layout.AddKey(":", , , , , , -2)
        Layout.AddKey("!", , , , , , -2)
        Layout.AddKey("Shift", "", "", , , KeyStyle.Pressed, 0, 4)
        Layout.AddLine()

        ' Row 4
        Layout.AddKey("Ctrl", "", "", , , KeyStyle.Dark, 2)
        Layout.AddKey("&123", "", "", , , KeyStyle.Dark, 3)
        Layout.AddKey(":-)", ":-{)}", "", , , KeyStyle.Dark, -2)
        Layout.AddKey(" ", , , 76, , , -2)
        Layout.AddKey("<", "+{LEFT}", , , , KeyStyle.Dark, -2)
        Layout.AddKey(">", "+{RIGHT}", , , , KeyStyle.Dark, -2)

        ' Add layout for lowercase Ctrl +  alpha numeric characters
        Layout = New LinearKeyboardLayout()
        Keyboard.Layouts.Add(Layout)

        ' Row 1
        Layout.AddKey("q", "^q", , , , , -2)
        Layout.AddKey("w", "^w", , , , , -2)
        Layout.AddKey("e", "^e", , , , , -2)
        Layout.AddKey("r", "^r", , , , , -2)
        Layout.AddKey("t", "^t", , , , , -2)
        Layout.AddKey("y", "^y", , , , , -2)
        Layout.AddKey("u", "^u", "Underline", , , , -2)
        Layout.AddKey("i", "^i", "Italic", , , , -2)
        Layout.AddKey("o", "^o", , , , , -2)
        Layout.AddKey("p", "^p", , , , , -2)
        Layout.AddKey("Backspace", "^{BACKSPACE}", "", 21, , , -2)
        Layout.AddLine()

        ' Row 2
        Layout.AddSpace(4)
        Layout.AddKey("a", "^a", "Select all", , , , -2)
        Layout.AddKey("s", "^s", , , , , -2)
        Layout.AddKey("d", "^d", , , , , -2)
        Layout.AddKey("f", "^f", , , , , -2)
        Layout.AddKey("g", "^g", , , , , -2)
        Layout.AddKey("h", "^h", , , , , -2)
        Layout.AddKey("j", "^j", , , , , -2)
        Layout.AddKey("k", "^k", , , , , -2)
        Layout.AddKey("l", "^l", , , , , -2)
        Layout.AddKey("'", "^'", , , , , -2)
        Layout.AddKey("Enter", "^{ENTER}", "", 17, , , -2)
        Layout.AddLine()

        ' Row 3
        Layout.AddKey("Shift", "", "", , , , 1)
        Layout.AddKey("z", "^z", "Undo", , , , -2)
        Layout.AddKey("x", "^x", "Cut", , , , -2)
        Layout.AddKey("c", "^c", "Copy", , , , -2)
        Layout.AddKey("v", "^v", "Paste", , , , -2)
        Layout.AddKey("b", "^b", "Bold", , , , -2)
        Layout.AddKey("n", "^n", , , , , -2)
        Layout.AddKey("m", "^m", , , , , -2)
        Layout.AddKey(",", "^,", , , , , -2)
        Layout.AddKey(".", "^.", , , , , -2)
        Layout.AddKey("?", "^?", , , , , -2)
        Layout.AddKey("Shift", "", "", , , , 1)
        Layout.AddLine()

        ' Row 4
        Layout.AddKey("Ctrl", "", "", , , KeyStyle.Pressed, -2)
        Layout.AddKey("&123", "", "", , , KeyStyle.Dark, 3)
        Layout.AddKey(":-)", "^:-{)}", "", , , KeyStyle.Dark, -2)
        Layout.AddKey(" ", "^ ", , 76, , , -2)
        Layout.AddKey("<", "^{LEFT}", , , , KeyStyle.Dark, -2)
        Layout.AddKey(">", "^{RIGHT}", , , , KeyStyle.Dark, -2)

        ' Create layout for symbols
        Layout = New LinearKeyboardLayout()
        Keyboard.Layouts.Add(Layout)

        ' Row 1
        Layout.AddKey("!")
        Layout.AddKey("@")
        Layout.AddKey("#")
        Layout.AddKey("$")
        Layout.AddKey("½")
        Layout.AddKey("-")
        ' The characters + and % are modifiers in SendKeys syntax, so they are braced to type the
        ' characters themselves. Brackets and parentheses in the rows below are braced for the
        ' same reason.
        Layout.AddKey("+", "{+}")
        Layout.AddSpace(5)
        Layout.AddKey("1", , , , , KeyStyle.Light)
        Layout.AddKey("2", , , , , KeyStyle.Light)
        Layout.AddKey("3", , , , , KeyStyle.Light)
        Layout.AddSpace(5)
        Layout.AddKey("Bcks", "{BACKSPACE}", , , , KeyStyle.Dark)
        Layout.AddLine()

        ' Row 2
        Layout.AddKey(";")
        Layout.AddKey(":")
        Layout.AddKey("""")
        Layout.AddKey("%", "{%}")
        Layout.AddKey("&")
        Layout.AddKey("/")
        Layout.AddKey("*")
        Layout.AddSpace(5)
        Layout.AddKey("4", , , , , KeyStyle.Light)
        Layout.AddKey("5", , , , , KeyStyle.Light)
        Layout.AddKey("6", , , , , KeyStyle.Light)
        Layout.AddSpace(5)
        Layout.AddKey("Enter", "{ENTER}", "", , , KeyStyle.Dark)
        Layout.AddLine()

        ' Row 3
        Layout.AddKey("(", "{(}")
        Layout.AddKey(")", "{)}")
        Layout.AddKey("[", "{[}")
        Layout.AddKey("]", "{]}")
        Layout.AddKey("_")
        Layout.AddKey("\")
        Layout.AddKey("=")
        Layout.AddSpace(5)
        Layout.AddKey("7", , , , , KeyStyle.Light)
        Layout.AddKey("8", , , , , KeyStyle.Light)
        Layout.AddKey("9", , , , , KeyStyle.Light)
        Layout.AddSpace(5)
        Layout.AddKey("Tab", "{TAB}", "", , , KeyStyle.Dark)
        Layout.AddLine()

        ' Last row
        Layout.AddKey("...", , , , , KeyStyle.Dark, -2)
        Layout.AddKey("&123", "", "", , , KeyStyle.Pressed, -2)
        Layout.AddKey(":-)", ":-{)}", "", , , KeyStyle.Dark)
        Layout.AddKey("<", "{LEFT}", , , , KeyStyle.Dark)
        Layout.AddKey(">", "{RIGHT}", , , , KeyStyle.Dark)
        ' This Space key sends ^ followed by a space, which is Ctrl+Space, rather than a bare
        ' space.
        Layout.AddKey("Space", "^ ", , 21)
        Layout.AddSpace(5)
        Layout.AddKey("0", , , 21, , KeyStyle.Light)
        ' The decimal key takes its caption and text from the current culture, so it types ","
        ' under cultures that use a comma and "." elsewhere.
        Layout.AddKey(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, , , , , KeyStyle.Dark)
        Layout.AddSpace(5)
        Layout.AddLine()

        ' The fifth layout, index 4, repeats the uppercase letters. Unlike layout 1, its letter
        ' keys pass no layout value, the same as the lowercase letters. Its Shift keys are drawn
        ' toggled and pass 0.
        Layout = New LinearKeyboardLayout()
        Keyboard.Layouts.Add(Layout)

        ' Row 1
        Layout.AddKey("Q")
        Layout.AddKey("W")
        Layout.AddKey("E")
        Layout.AddKey("R")
        Layout.AddKey("T")
        Layout.AddKey("Y")
        Layout.AddKey("U")
        Layout.AddKey("I")
        Layout.AddKey("O")
        Layout.AddKey("P")
        Layout.AddKey("Backspace", "{BACKSPACE}", "", 21)
        Layout.AddLine()

        ' Row 2
        Layout.AddSpace(4)
        Layout.AddKey("A")
        Layout.AddKey("S")
        Layout.AddKey("D")
        Layout.AddKey("F")
        Layout.AddKey("G")
        Layout.AddKey("H")
        Layout.AddKey("J")
        Layout.AddKey("K")
        Layout.AddKey("L")
        Layout.AddKey("'")
        Layout.AddKey("Enter", "{ENTER}", "", 17)
        Layout.AddLine()

        ' Row 3
        Layout.AddKey("Shift", "", "", , , KeyStyle.Toggled, 0)
        Layout.AddKey("Z")
        Layout.AddKey("X")
        Layout.AddKey("C")
        Layout.AddKey("V")
        Layout.AddKey("B")
        Layout.AddKey("N")
        Layout.AddKey("M")
        Layout.AddKey(",")
        Layout.AddKey(".")
        Layout.AddKey("?")
        Layout.AddKey("Shift", "", "", , , KeyStyle.Toggled, 0)
        Layout.AddLine()

        ' Row 4
        Layout.AddKey("Ctrl", "", "", , , KeyStyle.Dark, 2)
        Layout.AddKey("&123", "", "", , , KeyStyle.Dark, 3)
        Layout.AddKey(":-)", ":-{)}", "", , , KeyStyle.Dark)
        Layout.AddKey(" ", , , 76)
        Layout.AddKey("<", "+{LEFT}", , , , KeyStyle.Dark)
        Layout.AddKey(">", "+{RIGHT}", , , , KeyStyle.Dark)

        Return Keyboard
    End Function

    ''' <summary>
    ''' Builds a single-layout numeric pad: digits 1 to 9 in three rows, Backspace and Enter on the
    ''' right of the first two rows, then 0, 00 and a decimal point. The "00" key types two zeros in
    ''' one press. The point is always ".", unlike the culture-based separator key of
    ''' CreateDefaultKeyboard.
    ''' </summary>
    Function NumberKeyboard() As Keyboard
        Dim Keyboard As New Keyboard()
        Dim Layout As LinearKeyboardLayout

        Layout = New LinearKeyboardLayout()
        Keyboard.Layouts.Add(Layout)

        ' First line
        Layout.AddKey("1", , , , , KeyStyle.Light)
        Layout.AddKey("2", , , , , KeyStyle.Light)
        Layout.AddKey("3", , , , , KeyStyle.Light)
        Layout.AddKey("Bcks", "{BACKSPACE}", , , , KeyStyle.Dark)
        Layout.AddLine()

        ' Second line
        Layout.AddKey("4", , , , , KeyStyle.Light)
        Layout.AddKey("5", , , , , KeyStyle.Light)
        Layout.AddKey("6", , , , , KeyStyle.Light)
        Layout.AddKey("Enter", "{ENTER}", , , , KeyStyle.Dark)
        Layout.AddLine()

        ' Third line
        Layout.AddKey("7", , , , , KeyStyle.Light)
        Layout.AddKey("8", , , , , KeyStyle.Light)
        Layout.AddKey("9", , , , , KeyStyle.Light)
        Layout.AddLine()

        ' Last line
        Layout.AddKey("0", , , , , KeyStyle.Light)
        Layout.AddKey("00", , , , , KeyStyle.Light)
        Layout.AddKey(".", , , , , KeyStyle.Light)

        Return Keyboard
    End Function

    ''' <summary>
    ''' Sends DrawerCode to the named printer as raw bytes through RawPrinter.PrintRaw. The Boolean
    ''' result is not returned, so callers learn of a failure only through the message box that
    ''' PrintRaw shows on an exception.
    ''' </summary>
    Public Sub OpenCashdrawer(ByVal DrawerCode As String, ByVal PrinterName As String)
        RawPrinter.PrintRaw(PrinterName, DrawerCode)
    End Sub
    ''' <summary>
    ''' Passes the form's Name to the stored procedure as P1, builds a regular-style font from the
    ''' first row of table 0, then walks the form's controls. If table 0 is empty, the method
    ''' returns after replacing DS_LANG, leaving POS_FONT as it was and the controls untranslated.
    ''' </summary>
    Public Sub Load_Language(ByVal FRM As Form)
        DS_LANG = GetProcedure("POS_PRO_SYS_LOAD_LANG_NEW", "P1", FRM.Name)
        If DS_LANG.Tables(0).Rows.Count <= 0 Then Return
        Dim FontName As String = DS_LANG.Tables(0)(0)("FontName")
        ' FontSize is read into an Integer, so a fractional size stored in the table is rounded
        ' before the Font is built.
        Dim FontSize As Integer = DS_LANG.Tables(0)(0)("FontSize")
        POS_FONT = New System.Drawing.Font(FontName, FontSize, System.Drawing.FontStyle.Regular)
        SetLanguage(FRM.Controls)
    End Sub
    ''' <summary>
    ''' Recursively applies DS_LANG table 1 to a control tree: a row whose Keyword equals a
    ''' control's Name supplies var_id as display text. Text controls and group boxes are
    ''' translated; layout containers, split containers and tab pages are descended into; grids get
    ''' the font and translated column headers.
    ''' </summary>
    Private Sub SetLanguage(ByVal ctrls As Control.ControlCollection)
        Try
            For Each CTR As Control In ctrls
                If TypeOf (CTR) Is Label OrElse TypeOf (CTR) Is Button OrElse TypeOf (CTR) Is RadioButton OrElse TypeOf (CTR) Is CheckBox OrElse TypeOf (CTR) Is GroupBox Then
                    ' FirstOrDefault takes the first row whose Keyword matches this Name and
                    ' returns Nothing when none does, leaving the control as designed.
                    Dim DR As DataRow = (From row In DS_LANG.Tables(1).Rows.Cast(Of DataRow)() Where row("Keyword") = CTR.Name).FirstOrDefault
                    If Not (IsNothing(DR)) Then
                        ' The font is applied on any match, even when var_id is empty. The text is
                        ' replaced only for a non-empty var_id, while Tag always receives var_id,
                        ' so an empty translation keeps the designed text and leaves Tag empty.
                        CTR.Font = POS_FONT
                        If DR("var_id") <> "" Then CTR.Text = DR("var_id")
                        CTR.Tag = DR("var_id")

                    End If

                    ' A GroupBox is both translated itself and descended into, so its caption and
                    ' its children are handled in one pass.
                    If TypeOf (CTR) Is GroupBox Then
                        SetLanguage(CTR.Controls)
                    End If

                ElseIf TypeOf (CTR) Is TableLayoutPanel Then
                    SetLanguage(CTR.Controls)
                ElseIf TypeOf (CTR) Is MyTableLayoutPanel Then
                    SetLanguage(CTR.Controls)
                ElseIf TypeOf (CTR) Is Panel OrElse TypeOf (CTR) Is MyPanel1 Then
                    SetLanguage(CTR.Controls)
                ElseIf TypeOf (CTR) Is TabControl Then
                    ' The tab strip takes POS_FONT, and each page's text is looked up by the page
                    ' Name before that page's own controls are walked.
                    Dim TAB As TabControl = CTR
                    TAB.Font = POS_FONT
                    For Each Page As TabPage In TAB.TabPages
                        Dim DR As DataRow = (From row In DS_LANG.Tables(1).Rows.Cast(Of DataRow)() Where row("Keyword") = Page.Name).FirstOrDefault
                        If Not (IsNothing(DR)) Then
                            If DR("var_id") <> "" Then Page.Text = DR("var_id")
                        End If
                        SetLanguage(Page.Controls)
                    Next
                ElseIf TypeOf (CTR) Is ComboBox Then

                ElseIf TypeOf (CTR) Is SplitContainer Then
                    ' A SplitContainer's children are its two SplitterPanels, which derive from
                    ' Panel, so the recursion reaches their contents through the Panel branch.
                    SetLanguage(CTR.Controls)
                ElseIf TypeOf (CTR) Is CustomDataGridView Then

                    Dim DR As DataRow = Nothing

                    ' ElseIf stops at the first matching test, so this branch must stay above the
                    ' DataGridView test. Otherwise a grid type derived from DataGridView would
                    ' fall into the DataGridView branch instead.
                    Dim GRID As CustomDataGridView = CTR
                    ' Header and row cell fonts both take POS_FONT. Each column's HeaderText is
                    ' replaced when a row's Keyword equals the column Name and var_id is
                    ' non-empty.
                    GRID.ColumnHeadersDefaultCellStyle.Font = POS_FONT
                    GRID.RowsDefaultCellStyle.Font = POS_FONT
                    For Each CL As DataGridViewColumn In GRID.Columns
                        DR = (From row In DS_LANG.Tables(1).Rows.Cast(Of DataRow)() Where row("Keyword") = CL.Name).FirstOrDefault
                        If Not (IsNothing(DR)) Then
                            If DR("var_id") <> "" Then CL.HeaderText = DR("var_id")
                        End If
                    Next
                ElseIf TypeOf (CTR) Is DataGridView Then
                    Dim DR As DataRow = Nothing

                    Dim GRID As DataGridView = CTR
                    For Each CL As DataGridViewColumn In GRID.Columns

                    Next

                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the translatable names for FRM in pos_sys_form_lang. It fetches an empty
    ''' keyword/formname table, lets GET_CTR add one row per name, deletes the form's existing rows,
    ''' then inserts the new rows through DA_CTR. Because the delete runs first, the stored list is
    ''' replaced rather than added to, and any duplicates GET_CTR collects are inserted as they are.
    ''' </summary>
    Sub INSERT_CTR_LANG(ByVal FRM As Form)


        ' LIMIT 0 returns no rows but still yields the column schema in keyword, formname order,
        ' which is the order GET_CTR's Rows.Add values follow.
        DT_CTR = GetTable("pos_sys_form_lang T1 LIMIT 0", "T1.keyword,T1.formname", Nothing, Nothing, Nothing, Nothing)
        DT_CTR.Rows.Clear()
        DA_CTR = New MySqlDataAdapter

        DA_CTR.InsertCommand = New MySqlCommand
        With DA_CTR.InsertCommand

            ' The connection is handed over closed, so the adapter opens it for Update and closes
            ' it afterwards.
            .Connection = New MySqlConnection(ConString)

            .CommandText = "INSERT INTO pos_sys_form_lang (keyword,formname) VALUES (@keyword,@formname)"
            ' @formname gets a fixed Value and no SourceColumn, so every inserted row is stamped
            ' with FRM.Name and the empty formname written by GET_CTR is never used. @keyword
            ' reads each row's keyword column.
            .Parameters.Add("@formname", MySqlDbType.VarChar)
            .Parameters("@formname").Value = FRM.Name
            .Parameters.Add("@keyword", MySqlDbType.VarChar)
            .Parameters("@keyword").SourceColumn = "keyword"

        End With

        GET_CTR(FRM.Controls)
        ' AcceptChanges marks every row Unchanged and SetAdded puts each one back to Added, so
        ' Update sends one INSERT per row, since it inserts only rows in the Added state.
        DT_CTR.AcceptChanges()
        DT_CTR.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())
        ' This runs before the insert, so the form's old keywords are removed rather than left
        ' alongside the new ones.
        DeleteTable("pos_sys_form_lang", "formname", "=", FRM.Name)
        ' The builder only generates commands the adapter does not already have, so the explicit
        ' InsertCommand above is the one Update runs.
        Dim cb As New MySqlCommandBuilder(DA_CTR)
        DA_CTR.Update(DT_CTR)
    End Sub
   
    ''' <summary>
    ''' Walks the control tree like SetLanguage and appends one DT_CTR row, with an empty formname,
    ''' per translatable name. Unlike SetLanguage, it also records MyMenu controls, one keyword per
    ''' ComboBox item, and plain DataGridView column names. DT_CTR must already exist.
    ''' </summary>
    Public Sub GET_CTR(ByVal ctrls As Control.ControlCollection)
        Try
            For Each CTR As Control In ctrls
                If TypeOf (CTR) Is Label OrElse TypeOf (CTR) Is Button OrElse TypeOf (CTR) Is RadioButton OrElse TypeOf (CTR) Is CheckBox OrElse TypeOf (CTR) Is GroupBox OrElse TypeOf (CTR) Is MyMenu Then
                    DT_CTR.Rows.Add(CTR.Name, "")

                    If TypeOf (CTR) Is GroupBox Then
                        GET_CTR(CTR.Controls)
                    End If
                ElseIf TypeOf (CTR) Is TableLayoutPanel Then
                    GET_CTR(CTR.Controls)
                ElseIf TypeOf (CTR) Is MyTableLayoutPanel Then
                    GET_CTR(CTR.Controls)
                ElseIf TypeOf (CTR) Is Panel OrElse TypeOf (CTR) Is MyPanel1 Then
                    GET_CTR(CTR.Controls)
                ElseIf TypeOf (CTR) Is TabControl Then
                    Dim TAB As TabControl = CTR
                    For Each Page As TabPage In TAB.TabPages
                        ' Each tab page's own Name is recorded before its controls, matching the
                        ' page lookup in SetLanguage.
                        DT_CTR.Rows.Add(Page.Name, "")
                        GET_CTR(Page.Controls)
                    Next
                ElseIf TypeOf (CTR) Is ComboBox Then
                    Dim MyCMB As ComboBox = CTR

                    For i As Integer = 0 To MyCMB.Items.Count - 1


                        ' Item keywords are the ComboBox name followed by the zero-based index, so
                        ' a box named cboType with three items gives cboType0, cboType1 and
                        ' cboType2.
                        DT_CTR.Rows.Add(CTR.Name & i, "")
                        

                    Next
                ElseIf TypeOf (CTR) Is SplitContainer Then
                    GET_CTR(CTR.Controls)
                ElseIf TypeOf (CTR) Is CustomDataGridView Then
                    ' Column names are recorded to match the header lookup that SetLanguage
                    ' performs on CustomDataGridView columns.
                    Dim GRID As DataGridView = CTR
                    For Each CL As DataGridViewColumn In GRID.Columns
                        DT_CTR.Rows.Add(CL.Name, "")

                    Next
                ElseIf TypeOf (CTR) Is DataGridView Then
                    Dim GRID As DataGridView = CTR
                    For Each CL As DataGridViewColumn In GRID.Columns
                        DT_CTR.Rows.Add(CL.Name, "")
                    Next

                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    


    ''' <summary>
    ''' Shows an amount on a display over a serial port at 2400 baud, 8 data bits, no parity and one
    ''' stop bit. Commas are stripped and short amounts padded with trailing spaces. Then byte 12 is
    ''' written twice, followed by character 13 and the amount. Any exception, including a port that
    ''' cannot open, is caught and discarded, so the caller gets no sign of failure.
    ''' </summary>
    Friend Sub SendtextToVFD(Amt As String, ComPort As String)


        Try


            ' Removing commas turns "1,234.50" into "1234.50" before the length check.
            Amt = Amt.Replace(",", "")
            Dim serialPort As New System.IO.Ports.SerialPort()
            Dim comport2 As New System.IO.Ports.SerialPort()
            With serialPort
                .PortName = ComPort
                .BaudRate = 2400
                .Parity = IO.Ports.Parity.None
                .DataBits = 8
                .StopBits = System.IO.Ports.StopBits.One
                ' Encoding only affects the string overloads of Write. Every write below sends a
                ' Byte array, so this setting does not change what reaches the port.
                .Encoding = System.Text.Encoding.Unicode
            End With

            ' The pad counts characters without the decimal point. "12.50" counts as 4 and gets
            ' four spaces, ending at 9 characters, while "1234" gets four and ends at 8. Amounts
            ' of 8 or more characters are sent unpadded.
            If Amt.Length < 8 Then
                Dim underzero As Integer = Amt.Length

                If Amt.Contains(".") Then underzero = underzero - 1
                While underzero < 8
                    Amt = Amt + " "
                    underzero = underzero + 1
                End While

            End If

            ' The port is opened only after the string is prepared, and the inner Finally closes
            ' it even if a write throws.
            serialPort.Open()
            Try
            Dim sendChars() As Byte = {&HC}
            Dim aBuffer() As Byte = sendChars
            serialPort.Write(aBuffer, 0, 1)

            ' The ASCII encoding of ChrW(12) yields the same single byte 12 as the write above, so
            ' that byte goes out twice in a row.
            Dim aBuffer20() As Byte = System.Text.Encoding.ASCII.GetBytes(ChrW(12)) '0c
            serialPort.Write(aBuffer20, 0, aBuffer20.Count)


            ' Encoding.ASCII turns any non-ASCII character in Amt, such as a currency sign, into
            ' "?".
            Dim aBuffer2() As Byte = System.Text.Encoding.ASCII.GetBytes(ChrW(13) + Amt)
            serialPort.Write(aBuffer2, 0, aBuffer2.Count)

            Finally
                serialPort.Close()
            End Try

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Wraps winspool.drv spooler calls so that OpenCashdrawer can send a string to a printer as a
    ''' raw job, with the bytes reaching the device as given.
    ''' </summary>
    Public Class RawPrinter
        <System.Runtime.InteropServices.DllImportAttribute("winspool.drv", EntryPoint:="OpenPrinterW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall, SetLastError:=True)> Public Shared Function OpenPrinter(ByVal printerName As String, ByRef hPrinter As System.IntPtr, ByVal printerDefaults As Int32) As Boolean
        End Function

        <System.Runtime.InteropServices.DllImportAttribute("winspool.drv", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall, SetLastError:=True)> Public Shared Function ClosePrinter(ByVal hPrinter As System.IntPtr) As Boolean
        End Function

        <System.Runtime.InteropServices.DllImportAttribute("winspool.drv", EntryPoint:="StartDocPrinterW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall, SetLastError:=True)> Public Shared Function StartDocPrinter(ByVal hPrinter As System.IntPtr, ByVal level As Int32, ByRef documentInfo As DOCINFO) As Boolean
        End Function

        <System.Runtime.InteropServices.DllImportAttribute("winspool.drv", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall, SetLastError:=True)> Public Shared Function EndDocPrinter(ByVal hPrinter As System.IntPtr) As Boolean
        End Function

        <System.Runtime.InteropServices.DllImportAttribute("winspool.drv", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall, SetLastError:=True)> Public Shared Function StartPagePrinter(ByVal hPrinter As System.IntPtr) As Boolean
        End Function

        <System.Runtime.InteropServices.DllImportAttribute("winspool.drv", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall, SetLastError:=True)> Public Shared Function EndPagePrinter(ByVal hPrinter As System.IntPtr) As Boolean
        End Function

        <System.Runtime.InteropServices.DllImportAttribute("winspool.drv", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall, SetLastError:=True)> Public Shared Function WritePrinter(ByVal hPrinter As System.IntPtr, ByVal buffer As System.IntPtr, ByVal bufferLength As Int32, ByRef bytesWritten As Int32) As Boolean
        End Function

        ''' <summary>
        ''' Field order matches the Win32 DOC_INFO_1 structure that StartDocPrinter expects at level
        ''' 1, with each string marshalled as a wide pointer, so the order must not change.
        ''' </summary>
        <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Unicode)> Public Structure DOCINFO
            <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)> Public pDocName As String
            <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)> Public pOutputFile As String
            <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)> Public pDataType As String
        End Structure

        ''' <summary>
        ''' Sends origString as one raw print job in a fixed order: open the printer, start a
        ''' document and a page, write the bytes, then end the page, end the document and close the
        ''' handle.
        ''' </summary>
        Public Shared Function PrintRaw(ByVal printerName As String, ByVal origString As String) As Boolean
            Dim pBytes As System.IntPtr
            Dim hPrinter As System.IntPtr
            Dim dwWritten As Integer

            Dim di As New DOCINFO()
            Dim success As Boolean
            Dim dwCount As Int32

            ' dwCount is the character count, which equals the byte count of the ANSI copy only
            ' while every character maps to one byte in the system code page.
            dwCount = origString.Length()
            ' The ANSI copy is allocated in unmanaged memory and freed in Finally with the
            ' matching FreeCoTaskMem. Its terminating null is not written, because dwCount
            ' excludes it.
            pBytes = Marshal.StringToCoTaskMemAnsi(origString)
            di.pDocName = "OpenDrawer"
            ' The "RAW" data type tells the spooler to pass the bytes through without driver
            ' processing, which lets control codes reach the device.
            di.pDataType = "RAW"

            Try
                ' success reflects only whether an exception was thrown. The Boolean results of
                ' these Win32 calls do not affect it.
                OpenPrinter(printerName, hPrinter, 0)
                StartDocPrinter(hPrinter, 1, di)
                StartPagePrinter(hPrinter)

                WritePrinter(hPrinter, pBytes, dwCount, dwWritten)

                EndPagePrinter(hPrinter)

                EndDocPrinter(hPrinter)

                ClosePrinter(hPrinter)

                success = True
            Catch ex As System.Exception
                MsgBox("Error occurred: " + ex.ToString)
                success = False
            Finally
                Marshal.FreeCoTaskMem(pBytes)
            End Try

            Return success
        End Function
    End Class

End Module
