Namespace CustomClass
    ' One journal entry of ame_gl_je at a time with its lines (ame_gl_je_det); paging slot ARR_INDEX(31).
    Public Class GL_JE
        Inherits Form
        Private T_ID As New TextBox With {.ReadOnly = True, .Location = New Point(80, 10), .Width = 150}
        Private D_DATE As New DateTimePicker With {.Enabled = False, .Format = DateTimePickerFormat.Short, .Location = New Point(330, 10), .Width = 150}
        Private T_REF As New TextBox With {.ReadOnly = True, .Location = New Point(80, 40), .Width = 150}
        Private T_DESC As New TextBox With {.ReadOnly = True, .Location = New Point(330, 40), .Width = 300}
        ''' <summary>
        ''' The lines are display-only: they can't be edited and no blank new row is offered.
        ''' </summary>
        Private DGV As New DataGridView With {.ReadOnly = True, .AllowUserToAddRows = False, .Location = New Point(10, 75), .Size = New Size(620, 280),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Public WithEvents B_F As New Button With {.Text = "|<", .Width = 40, .Location = New Point(10, 365), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        Public WithEvents B_P As New Button With {.Text = "<", .Width = 40, .Location = New Point(55, 365), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        Public WithEvents B_N As New Button With {.Text = ">", .Width = 40, .Location = New Point(100, 365), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        Public WithEvents B_L As New Button With {.Text = ">|", .Width = 40, .Location = New Point(145, 365), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        ''' <summary>
        ''' The alias T1 qualifies every column in Field and OrderBy, so changing the alias means
        ''' changing all three constants.
        ''' </summary>
        Private Const TableName As String = "ame_gl_je T1"
        ''' <summary>
        ''' The four expressions are in the same order as the four controls passed as Ctr. COALESCE
        ''' turns a null date into the current time and a null reference or description into an
        ''' empty string.
        ''' </summary>
        Private Const Field As String = "T1.var_id,COALESCE(T1.dat_date,NOW()),COALESCE(T1.var_ref,''),COALESCE(T1.var_desc,'')"
        Private Const OrderBy As String = "T1.var_id"

        Public Sub New()
            Name = "GL_JE" : Tag = "GL_JE"
            Text = "Journal Entry"
            ClientSize = New Size(640, 400)
            Controls.AddRange({New Label With {.Text = "JE No.", .Location = New Point(10, 13), .AutoSize = True},
                               New Label With {.Text = "Date", .Location = New Point(260, 13), .AutoSize = True},
                               New Label With {.Text = "Reference", .Location = New Point(10, 43), .AutoSize = True},
                               New Label With {.Text = "Description", .Location = New Point(260, 43), .AutoSize = True},
                               T_ID, D_DATE, T_REF, T_DESC, DGV, B_F, B_P, B_N, B_L})
        End Sub

        ''' <summary>
        ''' One handler serves all four buttons. sender is compared by reference, and anything other
        ''' than B_F, B_P or B_N is treated as B_L.
        ''' </summary>
        Private Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
            Try
                ' This order must match the order of the columns in Field.
                Dim Ctr As Control() = {T_ID, D_DATE, T_REF, T_DESC}
                If sender Is B_F Then
                    MOVE_F(TableName, Field, OrderBy, 31, Ctr, Nothing, 0)
                ElseIf sender Is B_P Then
                    MOVE_P(TableName, Field, OrderBy, 31, Ctr, Nothing, 0)
                ElseIf sender Is B_N Then
                    MOVE_N(TableName, Field, OrderBy, 31, Ctr, Nothing, 0)
                Else
                    MOVE_L(TableName, Field, OrderBy, 31, Ctr, Nothing, 0)
                End If
                ' The lines are reloaded after every move, using whatever ID is now in T_ID as
                ' parameter @Field1 and sorting by int_line. The backquoted aliases become the
                ' grid's column headers.
                DGV.DataSource = GetTable("ame_gl_je_det", "int_line AS `Line`,var_accid AS `Account`,var_desc AS `Description`,dou_debit AS `Debit`,dou_credit AS `Credit`", "int_line", {"var_id", "=", T_ID.Text})
            Catch ex As Exception
                ' If the move or the load fails, the grid keeps the lines of the previous entry.
                Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_Message, ex.Message)
            End Try
        End Sub
    End Class
End Namespace
