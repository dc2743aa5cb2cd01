Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

' What the test classes share to drive the screens: lookups, clicks and the timer that answers modal windows.
Public Module Ui
    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ' A control of a screen by its name, else its member of that name (menu items).
    Public Function Ctl(Frm As Object, Name As String) As Object
        Dim Found As Control() = Frm.Controls.Find(Name, True)
        If Found.Length > 0 Then Return Found(0)
        Dim P = Frm.GetType.GetProperty(Name, Any)
        Return If(P IsNot Nothing, P.GetValue(Frm), Frm.GetType.GetField(Name, Any).GetValue(Frm))
    End Function

    Public Sub Menu(Frm As Form, Name As String)
        Ctl(Frm, Name).PerformClick()
    End Sub

    ' Raises Click (the screens' picture-box buttons and tiles).
    Public Sub Click(C As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(C, {EventArgs.Empty})
    End Sub

    ' Runs Act while a timer answers the newest modal window: a message box with Reply (its text goes to the list
    ' returned, or to Said), any other window (and a message box when Reply is None) through OnModal, which must not
    ' open a modal window itself: the timer does not tick again until OnModal returns.
    Public Function Answer(Act As Action, Optional OnModal As Action(Of Form) = Nothing, Optional Reply As DialogResult = DialogResult.Yes,
                           Optional Said As List(Of String) = Nothing) As List(Of String)
        If Said Is Nothing Then Said = New List(Of String)
        Using Tm As New Timer With {.Interval = 50}
            AddHandler Tm.Tick, Sub()
                                    Dim Frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.DialogResult = DialogResult.None)
                                    If Frm Is Nothing Then Exit Sub
                                    If Frm.GetType.Name = "MessageBoxForm" AndAlso Reply <> DialogResult.None Then
                                        Said.Add(Frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Frm))
                                        Frm.DialogResult = Reply
                                    ElseIf OnModal IsNot Nothing Then
                                        OnModal(Frm)
                                    End If
                                End Sub
            Tm.Start()
            Act()
        End Using
        Return Said
    End Function

    ' POS_CHECK_ADMIN approved by ADMIN, or cancelled.
    Public Function Approve(Dlg As Form, Optional Ok As Boolean = True) As Boolean
        Ctl(Dlg, "T_USER").Text = "ADMIN" : Ctl(Dlg, "T_PWD").Text = "admin" : Ctl(Dlg, "T_REASON").Text = "Asked"
        Click(Ctl(Dlg, If(Ok, "B_OK", "B_CANCEL")))
        Return True
    End Function

    ' Types the amounts of the payment methods (method, amount, ...) into the tender's grid, then OK.
    Public Sub Tender(Dlg As Form, ParamArray Amounts() As String)
        Dim Grid As DataGridView = Ctl(Dlg, "DGV")
        For i As Integer = 0 To Amounts.Length - 1 Step 2
            Dim Method As String = Amounts(i)
            Grid.CurrentCell = Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("var_id").Value = Method).Cells("Amount")
            Grid.BeginEdit(True)
            Grid.EditingControl.Text = Amounts(i + 1)
            Grid.EndEdit()
        Next
        Ctl(Dlg, "B_OK").PerformClick()
    End Sub

    ' A new spool folder for the printed reports (POS_SPOOL).
    Public Function NewSpool() As String
        Dim Spool As String = Path.Combine(Path.GetTempPath, "pos-spool-" & Guid.NewGuid.ToString("N"))
        Environment.SetEnvironmentVariable("POS_SPOOL", Spool)
        Return Spool
    End Function
End Module
