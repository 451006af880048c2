''' <summary>
''' A DataGrid column of dates, shown as "d MMM yyyy" and edited with a DateTimePicker placed over
''' the cell.
''' </summary>
Public Class DataGridTimePickerColumn
    Inherits System.Windows.Forms.DataGridColumnStyle

    ''' <summary>
    ''' One picker serves every cell of the column. It is moved over whichever cell is being edited
    ''' and is hidden the rest of the time.
    ''' </summary>
    Private WithEvents Picker As New DateTimePicker
    ''' <summary>
    ''' The row the picker is editing, or -1 when none. Commit writes back only when this matches
    ''' the row being committed.
    ''' </summary>
    Private EditingRow As Integer = -1

    Public Sub New()
        Picker.Visible = False
        Picker.Format = DateTimePickerFormat.Custom
        Picker.CustomFormat = "d MMM yyyy"
    End Sub

    Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
        MyBase.SetDataGridInColumn(value)
        ' The picker has to be one of the grid's child controls to be drawn over a cell. It is
        ' moved from any earlier grid to the new one, and a Nothing grid just detaches it.
        If Picker.Parent IsNot Nothing Then Picker.Parent.Controls.Remove(Picker)
        If value IsNot Nothing Then value.Controls.Add(Picker)
    End Sub

    Protected Overrides Sub Abort(ByVal rowNum As Integer)
        HidePicker()
    End Sub

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        ' The Count check skips the grid's new row, which is not yet in the list.
        If EditingRow = rowNum AndAlso Picker.Visible AndAlso rowNum < dataSource.Count Then
            Dim Value As Object = ValueAt(dataSource, rowNum)
            ' Only the day is stored and compared. A null cell or a different day is written; 3
            ' May 09:00 against a picker on 3 May writes nothing.
            If IsDBNull(Value) OrElse CDate(Value).Date <> Picker.Value.Date Then SetColumnValueAtRow(dataSource, rowNum, Picker.Value.Date)
        End If
        HidePicker()
        Return True
    End Function

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
        ' Read-only or hidden cells get no picker, so a later Commit finds it hidden and only
        ' resets.
        If [readOnly] OrElse Me.ReadOnly OrElse Not cellIsVisible Then Exit Sub
        Dim Value As Object = ValueAt(source, rowNum)
        ' An empty cell opens the picker at today.
        If IsDBNull(Value) Then
            Picker.Value = Date.Today
        Else
            Picker.Value = CDate(Value)
        End If
        Picker.Bounds = bounds
        EditingRow = rowNum
        Picker.Visible = True
        Picker.BringToFront()
    End Sub

    ''' <summary>The grid's new row at the end is not in the list until editing begins.</summary>
    Private Function ValueAt(ByVal Source As CurrencyManager, ByVal RowNum As Integer) As Object
        If RowNum >= Source.Count Then Return DBNull.Value
        Return GetColumnValueAtRow(Source, RowNum)
    End Function

    Private Sub HidePicker()
        Picker.Visible = False
        EditingRow = -1
    End Sub

    Private Sub Picker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Picker.ValueChanged
        ' Edit sets the value before showing the picker, so this check keeps loading a cell from
        ' marking it as edited.
        If Picker.Visible Then ColumnStartedEditing(Picker)
    End Sub

    Protected Overrides Function GetMinimumHeight() As Integer
        ' Rows are kept at least as tall as the picker, so it fits over a cell.
        Return Picker.PreferredHeight
    End Function

    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
        Return Picker.PreferredHeight
    End Function

    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
        Return New Size(Width, Picker.PreferredHeight)
    End Function

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
        ' The shorter overloads pass through to the full one with a white back and black text.
        Paint(g, bounds, source, rowNum, False)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
        Paint(g, bounds, source, rowNum, Brushes.White, Brushes.Black, alignToRight)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim Value As Object = ValueAt(source, rowNum)
        g.FillRectangle(backBrush, bounds)
        ' Empty cells get only the back fill. Dates use the grid's font and the picker's format.
        If Not IsDBNull(Value) Then g.DrawString(CDate(Value).ToString("d MMM yyyy"), DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.op_Implicit(bounds))
    End Sub

End Class
