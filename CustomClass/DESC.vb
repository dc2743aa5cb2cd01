Namespace CustomClass
    Public Class DESC
        Inherits Form
        Public T_DESC As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True, .Dock = DockStyle.Fill}
        Private B_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
        Private B_CANCEL As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

        ''' <summary>
        ''' The parameter Text hides the form's Text property, so Me.Text is needed for the caption,
        ''' while plain Text is the initial description.
        ''' </summary>
        Public Sub New(Text As String)
            Me.Text = "Description"
            Size = New Size(400, 250)
            StartPosition = FormStartPosition.CenterParent
            Dim P As New Panel With {.Height = 30, .Dock = DockStyle.Bottom}
            P.Controls.AddRange({B_OK, B_CANCEL})
            Controls.Add(T_DESC)
            Controls.Add(P)
            T_DESC.Text = Text
            ' Esc maps to Cancel. No AcceptButton is set, so Enter stays a new line in the
            ' multi-line box.
            CancelButton = B_CANCEL
        End Sub
    End Class
End Namespace
