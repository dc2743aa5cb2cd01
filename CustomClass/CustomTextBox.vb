Namespace CustomClass
    ''' <summary>
    ''' An amount box (T_1) with its currency code (T_2) beside it. The four CustomTextBox*
    ''' properties act on T_1; T_1.KeyUp is raised again as MyKeyUp.
    ''' </summary>
    Public Class CustomTextBox
        Inherits UserControl

        ''' <summary>
        ''' T_1 is added before T_2, so T_2 is docked to the right edge first and T_1 fills the
        ''' space that remains.
        ''' </summary>
        Public WithEvents T_1 As New TextBox With {.Dock = DockStyle.Fill}
        ''' <summary>
        ''' TabStop False keeps Tab from landing on the read-only currency box.
        ''' </summary>
        Public T_2 As New TextBox With {.Dock = DockStyle.Right, .Width = 45, .ReadOnly = True, .TabStop = False}
        Public Property CustomTextBoxInputNumber As Boolean
        Public Property CustomTextBoxInputNumberInteger As Boolean
        Public Event MyKeyUp(sender As Object, e As KeyEventArgs)

        Public Sub New()
            Controls.Add(T_1)
            Controls.Add(T_2)
        End Sub

        Public Property CustomTextBoxAlign As HorizontalAlignment
            Get
                Return T_1.TextAlign
            End Get
            Set(value As HorizontalAlignment)
                T_1.TextAlign = value
            End Set
        End Property

        Public Property CustomTextBoxReadOnly As Boolean
            Get
                Return T_1.ReadOnly
            End Get
            Set(value As Boolean)
                T_1.ReadOnly = value
            End Set
        End Property

        Private Sub T_1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_1.KeyPress
            ' The integer flag is tested first, so it wins when both flags are set; with neither
            ' flag set, this handler does nothing.
            If CustomTextBoxInputNumberInteger Then
                IntegerInput(e, T_1)
            ElseIf CustomTextBoxInputNumber Then
                DoubleInput(e, T_1)
            End If
        End Sub

        Private Sub T_1_KeyUp(sender As Object, e As KeyEventArgs) Handles T_1.KeyUp
            ' sender is still T_1, not this control.
            RaiseEvent MyKeyUp(sender, e)
        End Sub
    End Class
End Namespace
