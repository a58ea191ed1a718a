''' <summary>
''' A text-box column for amounts: its cells take typed digits and, with AllowDecimal, one
''' decimal point, and nothing else.
''' </summary>
Public Class DataGridViewNumericTextBoxColumn
    Inherits DataGridViewTextBoxColumn

    Public Property AllowDecimal As Boolean

    Public Sub New()
        CellTemplate = New DataGridViewNumericTextBoxCell
    End Sub

End Class

Public Class DataGridViewNumericTextBoxCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' The grid shares one text box among its text columns, so the key filter is attached once
    ''' and checks which column is being edited.
    ''' </summary>
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        RemoveHandler DataGridView.EditingControl.KeyPress, AddressOf FilterKey
        AddHandler DataGridView.EditingControl.KeyPress, AddressOf FilterKey
    End Sub

    Private Shared Sub FilterKey(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim box As TextBox = DirectCast(sender, TextBox)
        Dim column = TryCast(DirectCast(sender, IDataGridViewEditingControl).EditingControlDataGridView.CurrentCell.OwningColumn, DataGridViewNumericTextBoxColumn)
        If column Is Nothing OrElse Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) Then Return
        e.Handled = Not (e.KeyChar = "."c AndAlso column.AllowDecimal AndAlso Not box.Text.Remove(box.SelectionStart, box.SelectionLength).Contains("."))
    End Sub

End Class
