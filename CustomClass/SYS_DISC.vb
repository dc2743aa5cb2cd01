Namespace CustomClass
    Public Class SYS_DISC
        Inherits Form
        Public Param As New List(Of Object)
        Public L_SUB As New Label With {.Text = "Sub Total", .Location = New Point(10, 13), .AutoSize = True}
        Public L_PER As New Label With {.Text = "Disc. %", .Location = New Point(10, 43), .AutoSize = True}
        Public L_DOL As New Label With {.Text = "Disc.", .Location = New Point(10, 73), .AutoSize = True}
        Private T_SUB As New TextBox With {.Location = New Point(120, 10), .Width = 150, .ReadOnly = True, .TextAlign = HorizontalAlignment.Right}
        Public WithEvents T_PER As New TextBox With {.Location = New Point(120, 40), .Width = 150, .TextAlign = HorizontalAlignment.Right}
        Public WithEvents T_DOL As New TextBox With {.Location = New Point(120, 70), .Width = 150, .TextAlign = HorizontalAlignment.Right}
        Private B_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(114, 105)}
        Private B_CANCEL As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(195, 105)}
        ''' <summary>
        ''' This flag stops each TextChanged handler from running again when the other handler
        ''' writes into its box.
        ''' </summary>
        Private Busy As Boolean

        Public Sub New()
            Text = "Discount"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False : MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(285, 140)
            Controls.AddRange({L_SUB, L_PER, L_DOL, T_SUB, T_PER, T_DOL, B_OK, B_CANCEL})
            AcceptButton = B_OK : CancelButton = B_CANCEL
        End Sub

        Private Sub SYS_DISC_Load(sender As Object, e As EventArgs) Handles Me.Load
            ' The read-only subtotal is filled on Load, so Param must be set before the form is
            ' shown.
            T_SUB.Text = ToDoubleFormat(Param(1), Param(2))
        End Sub

        ' A percent typed gives the amount of the base, an amount typed gives its percent.
        Private Sub T_TextChanged(sender As Object, e As EventArgs) Handles T_PER.TextChanged, T_DOL.TextChanged
            ' Edits made before the form is visible, and edits made by this handler itself, are
            ' skipped. Example with base 200: typing 5 as the percent sets the amount to 5 × 200 /
            ' 100 = 10, and typing 10 as the amount sets the percent to 10 × 100 / 200 = 5.
            If Busy Or Not Visible Then Exit Sub
            Busy = True
            If sender Is T_PER Then
                T_DOL.Text = ToDouble(ToDouble(T_PER.Text, Param(3)) * ToDouble(Param(1), Param(2)) / 100, Param(2))
            Else
                T_PER.Text = ToDouble(ToDouble(T_DOL.Text, Param(2)) * 100 / ToDouble(Param(1), Param(2)), Param(3))
            End If
            Busy = False
        End Sub
    End Class
End Namespace
