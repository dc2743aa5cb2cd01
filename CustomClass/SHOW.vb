Namespace CustomClass
    ''' <summary>
    ''' The inline lookup: a borderless form holding one grid named "dgv", filled from
    ''' CALL Pro_ProcedureName(Pro_Param(0), Pro_Param(1) …) the moment it is shown, the first row
    ''' selected. Callers host it with TopLevel = False, handle the grid's pick events and find it
    ''' again by its name "SHOW". Escape closes it.
    ''' </summary>
    Public Class SHOW
        Inherits Form

        Public Pro_ProcedureName As String
        Public Pro_Param As New List(Of Object)
        Public Pro_TextBox As Control
        Public WithEvents dgv As New CustomDataGridView With {.Name = "dgv", .Dock = DockStyle.Fill, .ReadOnly = True,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .MultiSelect = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .BackgroundColor = Color.White,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Private Loaded As Boolean

        Public Sub New()
            Name = "SHOW"
            FormBorderStyle = FormBorderStyle.None
            ShowInTaskbar = False
            StartPosition = FormStartPosition.Manual
            Size = New Size(400, 200)
            Controls.Add(dgv)
        End Sub

        Protected Overrides Sub SetVisibleCore(value As Boolean)
            If value AndAlso Not Loaded Then
                Loaded = True
                Dim Pairs As New List(Of Object)
                For i As Integer = 0 To Pro_Param.Count - 1
                    Pairs.Add("P" & (i + 1))
                    Pairs.Add(Pro_Param(i))
                Next
                Dim Tbl As DataTable = GetProcedure(Pro_ProcedureName, Pairs.ToArray).Tables(0)
                For Each c As DataColumn In Tbl.Columns
                    dgv.Columns.Add(c.ColumnName, c.ColumnName)
                Next
                For Each r As DataRow In Tbl.Rows
                    dgv.Rows.Add(r.ItemArray)
                Next
                If dgv.RowCount > 0 Then dgv.Rows(0).Selected = True
            End If
            MyBase.SetVisibleCore(value)
        End Sub

        Private Sub dgv_KeyDown(sender As Object, e As KeyEventArgs) Handles dgv.KeyDown
            If e.KeyCode = Keys.Escape Then Close()
        End Sub
    End Class
End Namespace
