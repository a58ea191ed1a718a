' Builds and fills the voucher lines grid and routes grid events to the shared line editor.
' PopDataGridView rebuilds the eighteen columns through SetupGridView, queries the voucher's
' gltran lines with their branch, account and project descriptions, and adds each line as a
' positional string array. Cell clicks, finished edits and F2 all call Datagridupdate1, and only
' while AddMode is not Empty. The form-level fields mQuery, mtranno and _culture are shared with
' the rest of the partial class.
Imports System.Drawing.Printing

Partial Public Class VoucherUpdateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates every column from scratch and adds them in a fixed order; PopDataGridView fills rows
    ''' by position, so inserting, removing or reordering a column here means changing the row array
    ''' there in the same way.
    ''' </summary>
    Private Sub SetupGridView()

        ' Line number column: read-only, and filled by PopDataGridView with a running count rather
        ' than the stored tranno.
        Dim vCode As New DataGridViewTextBoxColumn
        With vCode
            .HeaderText = "#." : .Name = "tranno" : .DataPropertyName = "tranno" : .Width = 35
            .ValueType = GetType(System.Double) : .ReadOnly = True : .Frozen = False : .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        Dim vBranch As New DataGridViewTextBoxColumn
        With vBranch
            .HeaderText = "Branch" : .Name = "brancode" : .DataPropertyName = "brancode" : .Width = 75
            .ReadOnly = False : .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .MaxInputLength = 15 : .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        ' Each ">" button column sits right after the field it serves; rows give it an empty
        ' string because the caption comes from Text, not the cell value.
        Dim vButton8 As New DataGridViewButtonColumn
        With vButton8
            .HeaderText = ">" : .Name = "h_brancode" : .DataPropertyName = "h_brancode" : .Text = ">" : .Width = 20
            .ReadOnly = True : .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        ' Lookup descriptions such as this one are read-only with a WhiteSmoke background, which
        ' sets them apart from the editable code cells beside them.
        Dim vBranchDesc As New DataGridViewTextBoxColumn
        With vBranchDesc
            .HeaderText = "Branch" : .Name = "brandesc" : .DataPropertyName = "brandesc" : .ValueType = GetType(System.String)
            .Width = 150 : .ReadOnly = True : .Frozen = False : .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        Dim vAcct As New DataGridViewTextBoxColumn
        With vAcct
            .HeaderText = "Code" : .Name = "acctcode" : .DataPropertyName = "acctcode" : .ValueType = GetType(System.String)
            .Width = 75 : .ReadOnly = False : .Frozen = False : .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        Dim vButton As New DataGridViewButtonColumn
        With vButton
            .HeaderText = ">" : .Name = "h_acctcode" : .DataPropertyName = "h_acctcode" : .Text = ">" : .Width = 20
            .ReadOnly = True : .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        Dim vDesc As New DataGridViewTextBoxColumn
        With vDesc
            .HeaderText = "Description" : .Name = "acctdesc" : .DataPropertyName = "acctdesc" : .ValueType = GetType(System.String)
            .Width = 200 : .ReadOnly = True : .Frozen = False : .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        Dim vRefNo As New DataGridViewTextBoxColumn
        With vRefNo
            .HeaderText = "RefNo" : .Name = "refno" : .DataPropertyName = "refno" : .Width = 75 : .ReadOnly = False
            .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .MaxInputLength = 50
        End With
        ' The reference-number button, the reference date and its button are created but hidden,
        ' so they still take positions 9 to 11 in each row array.
        Dim vButton7 As New DataGridViewButtonColumn
        With vButton7
            .HeaderText = ">" : .Name = "h_refno" : .DataPropertyName = "h_refno" : .Text = ">" : .Width = 20
            .ReadOnly = True : .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .Visible = False
        End With
        Dim vRefDate As New DataGridViewTextBoxColumn
        With vRefDate
            .HeaderText = "RefDate" : .Name = "refdate" : .DataPropertyName = "refdate" : .Width = 80 : .ReadOnly = True
            .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .MaxInputLength = 50 : .Visible = False
        End With
        Dim vButton6 As New DataGridViewButtonColumn
        With vButton6
            .HeaderText = ">" : .Name = "h_refdate" : .DataPropertyName = "h_refdate" : .Text = ">" : .Width = 20
            .ReadOnly = True : .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : .Visible = False
        End With
        Dim vRemarks As New DataGridViewTextBoxColumn
        With vRemarks
            .HeaderText = "Narration" : .Name = "remarks" : .DataPropertyName = "remarks" : .Width = 200 : .ReadOnly = False
            .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .MaxInputLength = 200
        End With
        Dim vButton5 As New DataGridViewButtonColumn
        With vButton5
            .HeaderText = ">" : .Name = "h_remarks" : .DataPropertyName = "h_remarks" : .Text = ">" : .Width = 20
            .ReadOnly = True : .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With
        ' Debit and credit use the numeric text box column with decimals allowed; N2 with _culture
        ' shows 1234.5 as 1,234.50 when that culture groups with commas.
        Dim vDRAmount As New DataGridViewNumericTextBoxColumn
        With vDRAmount
            .HeaderText = "Debit" : .Name = "dramount" : .DataPropertyName = "dramount" : .AllowDecimal = True
            .Width = 90 : .ReadOnly = False : .Frozen = False : .Resizable = True
            .ValueType = GetType(System.Double) : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .MaxInputLength = 15 : .DefaultCellStyle.FormatProvider = _culture : .DefaultCellStyle.Format = "N2"
        End With

        Dim vCRAmount As New DataGridViewNumericTextBoxColumn
        With vCRAmount
            .HeaderText = "Credit" : .Name = "cramount" : .DataPropertyName = "cramount" : .AllowDecimal = True
            .Width = 90 : .ReadOnly = False : .Frozen = False : .Resizable = True
            .ValueType = GetType(System.Double) : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .MaxInputLength = 15 : .DefaultCellStyle.FormatProvider = _culture : .DefaultCellStyle.Format = "N2"
        End With

        Dim vProjCode As New DataGridViewTextBoxColumn
        With vProjCode
            .HeaderText = "Project" : .Name = "projcode" : .DataPropertyName = "projcode" : .Width = 75 : .ReadOnly = False
            .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .MaxInputLength = 15 : .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        Dim vButton4 As New DataGridViewButtonColumn
        With vButton4
            .HeaderText = ">" : .Name = "h_projcode" : .DataPropertyName = "h_projcode" : .Text = ">" : .Width = 20
            .ReadOnly = True : .Frozen = False : .Resizable = True : .ValueType = GetType(System.String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        Dim vProjDesc As New DataGridViewTextBoxColumn
        With vProjDesc
            .HeaderText = "Project" : .Name = "projdesc" : .DataPropertyName = "projdesc" : .ValueType = GetType(System.String)
            .Width = 150 : .ReadOnly = True : .Frozen = False : .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        ' Lines cannot be added or deleted through the grid's built-in UI; rows come only from
        ' code such as PopDataGridView.
        With DataGridView1
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = True
            ' Clearing first matters because PopDataGridView calls this method on every load, and
            ' without it each reload would append another eighteen columns.
            .Columns.Clear()
            .Columns.Add(vCode)
            .Columns.Add(vBranch)
            .Columns.Add(vButton8)
            .Columns.Add(vBranchDesc)
            .Columns.Add(vAcct)
            .Columns.Add(vButton)
            .Columns.Add(vDesc)
            .Columns.Add(vRefNo)
            .Columns.Add(vButton7)
            .Columns.Add(vRefDate)
            .Columns.Add(vButton6)
            .Columns.Add(vRemarks)
            .Columns.Add(vButton5)
            .Columns.Add(vDRAmount)
            .Columns.Add(vCRAmount)
            .Columns.Add(vProjCode)
            .Columns.Add(vButton4)
            .Columns.Add(vProjDesc)
            .Refresh()
        End With

    End Sub
    ''' <summary>
    ''' Reloads the grid for the voucher type and number in the vochtype and vochno text boxes; it
    ''' rebuilds columns first, so any column changes made elsewhere are reset.
    ''' </summary>
    Private Sub PopDataGridView()

        Dim b As Integer
        ' Rows are cleared before SetupGridView clears the columns, so the grid is empty before
        ' its columns are replaced.
        DataGridView1.Rows.Clear()
        SetupGridView()
        mQuery = "Select b.brancode,f.brandesc,b.vochtype,b.vochno,b.vochdate,"
        mQuery += "b.tranno,b.acctcode,c.acctdesc,b.refno,b.refdate,b.remarks,"
        mQuery += "b.drcrtype,b.drcrsign,b.amount,b.dramount,b.cramount, "
        mQuery += "b.projcode,e.projdesc "
        ' Every join is a LEFT JOIN, so a gltran line still appears when its account, project or
        ' branch row is missing; those descriptions then come back as DBNull and show as a single
        ' space.
        mQuery += "From ((((gltran b "
        mQuery += "left join glaccts c on c.brancode=b.brancode and c.acctcode=b.acctcode) "
        mQuery += "left join glmast a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno) "
        mQuery += "left join glprojects e on e.brancode=b.brancode and e.projcode=b.projcode) "
        mQuery += "left join adbranches f on f.brancode=b.brancode) "
        ' Single quotes in the text boxes are doubled, so a voucher number such as O'1 becomes
        ' 'O''1' inside the SQL literal.
        mQuery += "where b.vochtype='" & Replace(vochtype.Text, "'", "''") & "' and b.vochno='" & Replace(vochno.Text, "'", "''") & "' "
        ' Ordering by the stored tranno keeps lines in entry order; the displayed number below is
        ' then assigned in that same order.
        mQuery += "order by b.tranno "

        Dim data As DataTable = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
        Dim col() As String
        ' mtranno restarts at zero and, after the loop, holds the number of lines actually shown.
        mtranno = 0
        For b = 0 To data.Rows.Count - 1
            If Not (IsDBNull(data.Rows(b).Item("acctcode"))) Then
                mtranno += 1
                ' The array has one entry per column in SetupGridView order (18 in all), with ""
                ' for each button column; IIf evaluates both branches, which is harmless here
                ' because reading a DBNull item does not throw.
                col = {mtranno, IIf(IsDBNull(data.Rows(b).Item("brancode")), " ", data.Rows(b).Item("brancode")),
                       "", IIf(IsDBNull(data.Rows(b).Item("brandesc")), " ", data.Rows(b).Item("brandesc")),
                       IIf(IsDBNull(data.Rows(b).Item("acctcode")), " ", data.Rows(b).Item("acctcode")), "",
                       IIf(IsDBNull(data.Rows(b).Item("acctdesc")), " ", data.Rows(b).Item("acctdesc")),
                       IIf(IsDBNull(data.Rows(b).Item("refno")), " ", data.Rows(b).Item("refno")),
                      "", IIf(IsDBNull(data.Rows(b).Item("refdate")), " ", data.Rows(b).Item("refdate")), "",
                       IIf(IsDBNull(data.Rows(b).Item("remarks")), " ", data.Rows(b).Item("remarks")), "",
                      Format(IIf(IsDBNull(data.Rows(b).Item("dramount")), 0, data.Rows(b).Item("dramount")), "#,##0.00"),
                       Format(IIf(IsDBNull(data.Rows(b).Item("cramount")), 0, data.Rows(b).Item("cramount")), "#,##0.00"),
                       IIf(IsDBNull(data.Rows(b).Item("projcode")), " ", data.Rows(b).Item("projcode")), "",
                      IIf(IsDBNull(data.Rows(b).Item("projdesc")), " ", data.Rows(b).Item("projdesc"))}
                ' Amounts go in as text already formatted with "#,##0.00" even though the amount
                ' columns declare Double, so any conversion problems this causes reach the
                ' DataError handler.
                DataGridView1.Rows.Add(col)
            End If
        Next
        ' Reapplies the same Double type, right alignment and N2 format that SetupGridView set on
        ' the debit and credit columns.
        With DataGridView1.Columns("dramount")
            .ValueType = GetType(System.Double) : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.FormatProvider = _culture : .DefaultCellStyle.Format = "N2"
        End With
        With DataGridView1.Columns("cramount")
            .ValueType = GetType(System.Double) : .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.FormatProvider = _culture : .DefaultCellStyle.Format = "N2"
        End With
    End Sub
    ''' <summary>
    ''' Handling DataError stops the grid from showing its default error dialog; Cancel = True
    ''' abandons the failed operation, such as a value that cannot be read as a Double, and leaves
    ''' the grid running.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True
    End Sub
    Private Sub DataGridView1_CellClick(ByVal sender As Object,
            ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Clicks, edits and F2 do nothing while AddMode is Empty, so a loaded voucher stays
        ' view-only until New, Edit or Copy sets AddMode to Null.
        If AddMode < VariantType.Null Then Return
        Datagridupdate1(e.RowIndex, False, False) : Return
    End Sub
    ''' <summary>
    ''' Same AddMode gate as CellClick, but passes True as the third argument, so Datagridupdate1
    ''' can tell a finished edit apart from a click on the same row.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If AddMode < VariantType.Null Then Return
        Datagridupdate1(e.RowIndex, False, True) : Return
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If AddMode < VariantType.Null Then Return
        Select Case e.KeyCode
            ' F2 always works on row 0 with both flags True, no matter which cell is current.
            Case Keys.F2 : Datagridupdate1(0, True, True)
        End Select
    End Sub
    ''' <summary>
    ''' Totals are recalculated through RefrTotal after the grid reports that a user removed a row,
    ''' so the shown totals match the remaining lines.
    ''' </summary>
    Private Sub DataGridView1_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow
        RefrTotal()
    End Sub

End Class
