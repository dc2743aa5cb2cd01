Namespace CustomClass
    ''' <summary>
    ''' A DataGridView with an in-cell button (att_Button, its Tag the column name) on the current
    ''' cell of the ShowButtonIndex columns, numeric-only columns with display formats, row numbers
    ''' in the row header, Delete clearing cells, and Auto_NewRow.
    ''' </summary>
    Public Class CustomDataGridView
        Inherits DataGridView

        Private _ShowButtonIndex As Integer() = New Integer(-1) {}
        Private CommittedOnLeave As Integer = -1
        Private ReadOnly _Button As New Button With {.Visible = False, .TabStop = False, .Text = "...", .ImageAlign = ContentAlignment.MiddleCenter}
        Public Property IsNumberDoubleIndex As Integer() = New Integer(-1) {}
        Public Property IsNumberDoubleFormatIndex As String() = New String(-1) {}
        Public Property IsNumberIntegerIndex As Integer() = New Integer(-1) {}
        Public Property IsNumberIntegerFormatIndex As String() = New String(-1) {}
        Public Property IsDisplayRowNumber As Boolean
        Public Property IsAllowUserToDeleteCells As Boolean

        Public Sub New()
            Controls.Add(_Button)
        End Sub

        Public ReadOnly Property att_Button As Button
            Get
                Return _Button
            End Get
        End Property

        Public Property ShowButtonImage As Image
            Get
                Return _Button.Image
            End Get
            Set(value As Image)
                _Button.Image = value
                _Button.Text = If(value Is Nothing, "...", "")
            End Set
        End Property

        Public Property ShowButtonIndex As Integer()
            Get
                Return _ShowButtonIndex
            End Get
            Set(value As Integer())
                _ShowButtonIndex = value
                PlaceButton()
            End Set
        End Property

        ''' <summary>Makes the current cell sit on a real row, adding one when it is on the new-row line. A line typed
        ''' into the new-row line counts as real: Mono commits it only on EndEdit or when the grid loses focus,
        ''' and then moves on to the next new-row line.</summary>
        Public Sub Auto_NewRow()
            Dim col As Integer = If(CurrentCell Is Nothing, 0, CurrentCell.ColumnIndex)
            If CurrentRow IsNot Nothing AndAlso Not CurrentRow.IsNewRow Then Exit Sub
            Dim r As Integer = If(CurrentRow Is Nothing, -1, CurrentRow.Index)
            EndEdit()
            If r < 0 OrElse r >= Rows.Count OrElse Rows(r).IsNewRow Then r = CommittedOnLeave
            If r < 0 OrElse r >= Rows.Count OrElse Rows(r).IsNewRow Then r = Rows.Add()
            CurrentCell = Rows(r).Cells(col)
        End Sub

        Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
            CommittedOnLeave = If(Not ContainsFocus AndAlso e.RowIndex = NewRowIndex, e.RowIndex, -1)
            MyBase.OnCellEndEdit(e)
        End Sub

        Protected Overrides Sub OnEnter(e As EventArgs)
            CommittedOnLeave = -1
            MyBase.OnEnter(e)
        End Sub

        Private Sub PlaceButton()
            Dim c As DataGridViewCell = CurrentCell
            If c Is Nothing OrElse Not _ShowButtonIndex.Contains(c.ColumnIndex) Then _Button.Visible = False : Exit Sub
            Dim r As Rectangle = GetCellDisplayRectangle(c.ColumnIndex, c.RowIndex, False)
            If r.Width = 0 Then _Button.Visible = False : Exit Sub
            _Button.Tag = Columns(c.ColumnIndex).Name
            _Button.Bounds = New Rectangle(r.Right - r.Height, r.Top, r.Height, r.Height)
            _Button.Visible = True
            _Button.BringToFront()
        End Sub

        ' Mono raises RowEnter at each move of the current cell, also to another column of the same row; .NET only when
        ' the row changes. EnteredRow is the row entered last, -1 once no cell is current (rows cleared).
        Private EnteredRow As Integer = -1
        Protected Overrides Sub OnRowEnter(e As DataGridViewCellEventArgs)
            If e.RowIndex = EnteredRow Then Exit Sub
            EnteredRow = e.RowIndex
            MyBase.OnRowEnter(e)
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
            If CurrentCell Is Nothing Then EnteredRow = -1
            MyBase.OnCurrentCellChanged(e)
            PlaceButton()
        End Sub

        Protected Overrides Sub OnScroll(e As ScrollEventArgs)
            MyBase.OnScroll(e)
            PlaceButton()
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            PlaceButton()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            PlaceButton()
        End Sub

        ''' <summary>The display format of a numeric column, or Nothing for other columns.</summary>
        Private Function NumberFormat(col As Integer) As String
            Dim i As Integer = Array.IndexOf(IsNumberDoubleIndex, col)
            If i >= 0 Then Return If(i < IsNumberDoubleFormatIndex.Length, IsNumberDoubleFormatIndex(i), "")
            i = Array.IndexOf(IsNumberIntegerIndex, col)
            If i >= 0 Then Return If(i < IsNumberIntegerFormatIndex.Length, IsNumberIntegerFormatIndex(i), "")
            Return Nothing
        End Function

        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            Dim fmt As String = NumberFormat(e.ColumnIndex)
            If fmt IsNot Nothing AndAlso e.RowIndex >= 0 AndAlso IsNumeric(e.Value) Then
                e.Value = CDbl(e.Value).ToString(fmt)
                e.FormattingApplied = True
            End If
            MyBase.OnCellFormatting(e)
        End Sub

        Protected Overrides Sub OnCellParsing(e As DataGridViewCellParsingEventArgs)
            If NumberFormat(e.ColumnIndex) IsNot Nothing AndAlso IsNumeric(e.Value) Then
                e.Value = CDbl(e.Value)
                If e.DesiredType IsNot Nothing AndAlso e.DesiredType IsNot GetType(Object) Then e.Value = Convert.ChangeType(e.Value, e.DesiredType)
                e.ParsingApplied = True
            End If
            MyBase.OnCellParsing(e)
        End Sub

        ' Mono commits typed text with the converter of the cell's current value, not through CellParsing: a whole number
        ' set from code (0) refuses 2.25 and the cell stays in edit mode. A decimal column's number is edited as a Double.
        Protected Overrides Sub OnCellBeginEdit(e As DataGridViewCellCancelEventArgs)
            MyBase.OnCellBeginEdit(e)
            Dim C As DataGridViewCell = Rows(e.RowIndex).Cells(e.ColumnIndex)
            If Not e.Cancel AndAlso IsNumberDoubleIndex.Contains(e.ColumnIndex) AndAlso IsNumeric(C.Value) AndAlso Not TypeOf C.Value Is Double Then C.Value = CDbl(C.Value)
        End Sub

        ' Mono raises CellValueChanged again when a handler sets a cell to an equal value (a new box), .NET does not:
        ' the screens' handlers that copy a row onto itself would recurse without end. A value set from code on the
        ' cell being edited (a lookup's pick) goes into its editing control, or Mono's EndEdit writes the typed text back.
        Private _InCellValueChanged As Boolean
        Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
            If _InCellValueChanged Then Exit Sub
            _InCellValueChanged = True
            Try
                ' Mono shows a number in a check box cell (a tinyint read through COALESCE) unchecked, .NET checked when not 0.
                Dim Chk = If(e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0, TryCast(Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewCheckBoxCell), Nothing)
                If Chk IsNot Nothing AndAlso IsNumeric(Chk.Value) AndAlso Not TypeOf Chk.Value Is Boolean Then Chk.Value = CDbl(Chk.Value) <> 0
                If EditingControl IsNot Nothing AndAlso CurrentCell.RowIndex = e.RowIndex AndAlso CurrentCell.ColumnIndex = e.ColumnIndex Then RefreshEdit()
                MyBase.OnCellValueChanged(e)
            Finally
                _InCellValueChanged = False
            End Try
        End Sub

        ' A click on a check box: Mono only toggles what the cell shows; .NET commits it as the cell's value when the cell
        ' is left or the grid's edit ends, raising CellValueChanged. The value is set here.
        Protected Overrides Sub OnCellContentClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim C = TryCast(Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewCheckBoxCell)
            If C IsNot Nothing AndAlso Not C.ReadOnly Then C.Value = C.EditingCellFormattedValue
        End Sub

        ' Mono binds a bound grid again when its handle is made (the form shown) and makes its columns anew, losing what
        ' the screen set on them; .NET keeps them.
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            Dim Kept = Columns.Cast(Of DataGridViewColumn).Select(Function(c) New With {c.Name, c.HeaderText, c.Width, c.ReadOnly, c.AutoSizeMode, c.SortMode}).ToList
            MyBase.OnHandleCreated(e)
            If DataSource Is Nothing Then Exit Sub
            For Each k In Kept.Where(Function(x) Columns.Contains(x.Name))
                With Columns(k.Name)
                    .HeaderText = k.HeaderText : .Width = k.Width : .ReadOnly = k.ReadOnly : .AutoSizeMode = k.AutoSizeMode : .SortMode = k.SortMode
                End With
            Next
        End Sub

        Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
            e.Control.Tag = Columns(CurrentCell.ColumnIndex).Name
            RemoveHandler e.Control.KeyPress, AddressOf EditingControl_KeyPress
            AddHandler e.Control.KeyPress, AddressOf EditingControl_KeyPress
            MyBase.OnEditingControlShowing(e)
        End Sub

        Private Sub EditingControl_KeyPress(sender As Object, e As KeyPressEventArgs)
            If CurrentCell Is Nothing Then Exit Sub
            If IsNumberIntegerIndex.Contains(CurrentCell.ColumnIndex) Then
                IntegerInput(e, sender)
            ElseIf IsNumberDoubleIndex.Contains(CurrentCell.ColumnIndex) Then
                DoubleInput(e, sender)
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If e.KeyCode = Keys.Delete AndAlso IsAllowUserToDeleteCells AndAlso Not IsCurrentCellInEditMode Then
                ' Whole rows selected (by their headers) go; otherwise the selected cells are cleared. A bound row goes from
                ' its list: Mono's Rows.Remove takes a bound grid's last row and leaves the data.
                If SelectedRows.Count > 0 Then
                    For Each r As DataGridViewRow In SelectedRows
                        If r.IsNewRow Then Continue For
                        If DataSource Is Nothing Then Rows.Remove(r) Else CType(BindingContext(DataSource, DataMember), CurrencyManager).RemoveAt(r.Index)
                    Next
                Else
                    For Each c As DataGridViewCell In SelectedCells
                        If Not c.ReadOnly AndAlso Not c.OwningRow.IsNewRow Then c.Value = Nothing
                    Next
                End If
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnRowPostPaint(e As DataGridViewRowPostPaintEventArgs)
            MyBase.OnRowPostPaint(e)
            If IsDisplayRowNumber AndAlso RowHeadersVisible Then
                Dim r As New Rectangle(e.RowBounds.Left, e.RowBounds.Top, RowHeadersWidth, e.RowBounds.Height)
                TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString, If(e.InheritedRowStyle.Font, Font), r, e.InheritedRowStyle.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Right)
            End If
        End Sub
    End Class
End Namespace
