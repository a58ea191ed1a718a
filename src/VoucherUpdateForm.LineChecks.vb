' Handles an edit or help-key press on the current cell of the voucher line grid, DataGridView1.
' It runs only while the form is in an add or edit mode and the grid is editable with at least one
' row. It first optionally opens a lookup or date picker for the current column, then checks the
' current column's code against glaccts, glprojects or adbranches through getdata. When a code is
' found it fills the matching description cell. It leaves a message in mErrMessage, shows it in
' txtMessage, and always ends with RefrTotal. Columns whose names start with H_ open their lookup
' on every call, not only when the help key is pressed.
Partial Public Class VoucherUpdateForm
    Inherits System.Windows.Forms.Form

    Private Sub Datagridupdate1(ByVal M_RowIndex As Double, ByVal MIs_HelpKey As Boolean, ByVal MIsEdit As Boolean)
        With DataGridView1
            Dim MDataTable As DataTable
            ' VariantType.Empty is 0, so this needs a positive AddMode, an editable grid and at
            ' least one row. Otherwise the method returns before touching the message box, the
            ' cells or the totals.
            If AddMode > VariantType.Empty And Not .ReadOnly And .RowCount > 0 Then
            Else
                Exit Sub
            End If
            ' Both messages are reset to a single space, not an empty string. When a check passes,
            ' txtMessage still gets overwritten at the end, which clears the last error.
            txtMessage.Text = " "
            mErrMessage = " "
            ' Help-key pass: pick a value for the current column. The validation block below then
            ' checks the picked value straight away, because it runs for every call.
            If MIs_HelpKey Then
                With DataGridView1
                    ' Column names are upper-cased before comparing, so the match ignores the case
                    ' of the designer names. Each branch writes its lookup's result into the
                    ' lowercase-named cell.
                    If UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "ACCTCODE" Then
                        ' The row's brancode goes through Val, so a blank or non-numeric branch
                        ' cell sends 0 as the lookup's branch argument.
                        .CurrentRow.Cells("acctcode").Value = HelpShow("acctcode", Me.Name, "", "acctcode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "REFDATE" Then
                        ' The flag is cleared first so a value left from an earlier picker cannot
                        ' write a date. The cell changes only when the flag is true again after
                        ' the dialog closes.
                        SelectPickDate = False
                        Dim DatePicker As New ADPickDate
                        With DatePicker
                            .ShowDialog()
                        End With
                        If SelectPickDate Then
                            ' The chosen date is stored as an eight-digit year-month-day string,
                            ' with four digits for the year and two each for month and day.
                            .CurrentRow.Cells("REFDATE").Value = Format(sPickDate, "yyyyMMdd")
                        End If
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "BRANCODE" Then
                        .CurrentRow.Cells("brancode").Value = HelpShow("brancode", Me.Name, "", "brancode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "PROJCODE" Then
                        .CurrentRow.Cells("projcode").Value = HelpShow("projcode", Me.Name, "", "projcode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                        .CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                        .CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                        .CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PKNGUNIT" Then
                        ' PKNGUNIT is the only branch whose lookup keys, unitcode and unitdesc,
                        ' differ from the column's own name.
                        .CurrentRow.Cells("pkngunit").Value = HelpShow("unitcode", Me.Name, "", "unitdesc", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PCTRCODE" Then
                        .CurrentRow.Cells("PCTRCODE").Value = HelpShow("PCTRCODE", Me.Name, "", "PCTRCODE", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    End If
                    ' Focus goes back to the grid after a lookup dialog or the date picker has
                    ' closed.
                    .Focus()
                End With
            End If
            ' M_CharWrk holds the trimmed length of the code typed in the cell. Errors are raised
            ' only when it is above zero, so an empty cell never counts as invalid.
            Dim M_CharWrk As Integer
            With DataGridView1
                If UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "ACCTCODE" Then
                    mQuery = "Select * from glaccts "
                    mQuery = mQuery + "where (iscancel is null or iscancel<=0) "
                    mQuery = mQuery + "and (inactive is null or inactive<=0) "
                    ' Single quotes are doubled inside the account-code literal, so an entry of
                    ' O'B is sent as 'O''B'. The branch is numeric through Val and is not quoted.
                    ' The query accepts only accounts that are not cancelled and not inactive,
                    ' where null counts as neither.
                    mQuery = mQuery + "and brancode=" & Val(DataGridView1.CurrentRow.Cells("brancode").Value) & " and acctcode='" & Replace(Convert.ToString(DataGridView1.CurrentRow.Cells("acctcode").Value), "'", "''") & "' "
                    MDataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    ' No matching row means the code is unknown in this branch. This is reported
                    ' only if the cell is not blank.
                    If MDataTable.Rows.Count <= 0 Then
                        M_CharWrk = Len(Trim(DataGridView1.CurrentRow.Cells("acctcode").Value))
                        If M_CharWrk > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            Beep()
                        End If
                    Else
                        ' A returned row whose acctcode is null is treated the same as no row.
                        If IsDBNull(MDataTable.Rows(0)("acctcode")) Then
                            M_CharWrk = Len(Trim(.CurrentRow.Cells("acctcode").Value))
                            If M_CharWrk > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                Call Beep()
                            End If
                        Else
                            ' The description is filled before the control-account check. A
                            ' rejected control account still shows its description.
                            .CurrentRow.Cells("acctdesc").Value = IIf(IsDBNull(MDataTable.Rows(0).Item("acctdesc")), "", MDataTable.Rows(0).Item("acctdesc"))
                            ' Only accounts with ctrldetl above 1 accept entries. For example, a
                            ' ctrldetl of 1 or 0 sets the error, while 2 passes.
                            If Val(MDataTable.Rows(0).Item("ctrldetl")) <= 1 Then
                                mErrMessage = "Entry is not allowed in Control Account!"
                                Call Beep()
                            End If
                        End If
                    End If
                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "H_ACCTCODE" Then
                    ' The help column always opens the account lookup first, then runs the same
                    ' validation as the ACCTCODE column on the value returned.
                    .CurrentRow.Cells("acctcode").Value = HelpShow("acctcode", Me.Name, "", "acctcode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    mQuery = "Select * from glaccts "
                    mQuery = mQuery + "where (iscancel is null or iscancel<=0) "
                    mQuery = mQuery + "and (inactive is null or inactive<=0) "
                    mQuery = mQuery + "and brancode=" & Val(DataGridView1.CurrentRow.Cells("brancode").Value) & " and acctcode='" & Replace(Convert.ToString(DataGridView1.CurrentRow.Cells("acctcode").Value), "'", "''") & "' "
                    MDataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If MDataTable.Rows.Count <= 0 Then
                        M_CharWrk = Len(Trim(DataGridView1.CurrentRow.Cells("acctcode").Value))
                        If M_CharWrk > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            Beep()
                        End If
                    Else
                        If IsDBNull(MDataTable.Rows(0)("acctcode")) Then
                            M_CharWrk = Len(Trim(.CurrentRow.Cells("acctcode").Value))
                            If M_CharWrk > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                Call Beep()
                            End If
                        Else
                            .CurrentRow.Cells("acctdesc").Value = IIf(IsDBNull(MDataTable.Rows(0).Item("acctdesc")), "", MDataTable.Rows(0).Item("acctdesc"))
                            If Val(MDataTable.Rows(0).Item("ctrldetl")) <= 1 Then
                                mErrMessage = "Entry is not allowed in Control Account!"
                                Call Beep()
                            End If
                        End If
                    End If
                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "PROJCODE" Then
                    ' The project code is converted with Val and compared unquoted, so a cell of
                    ' "12A" is looked up as 12. The project query does not filter by branch.
                    mQuery = "Select * from glprojects "
                    mQuery = mQuery & "where (iscancel is null or iscancel<=0) and projcode=" & Val(DataGridView1.CurrentRow.Cells("projcode").Value) & " "
                    Dim MDataTable2 As DataTable
                    MDataTable2 = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If MDataTable2.Rows.Count <= 0 Then
                        M_CharWrk = Len(Trim(DataGridView1.CurrentRow.Cells("projcode").Value))
                        If M_CharWrk > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            Beep()
                        End If
                    Else
                        ' A null projcode in the returned row is handled as not found. Only a
                        ' non-blank cell raises the message.
                        If IsDBNull(MDataTable2.Rows(0)("projcode")) Then
                            M_CharWrk = Len(Trim(.CurrentRow.Cells("projcode").Value))
                            If M_CharWrk > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                Call Beep()
                            End If
                        Else
                            ' On a match only projdesc is filled. Projects have no further
                            ' allow-entry check like the one for accounts.
                            .CurrentRow.Cells("projdesc").Value = IIf(IsDBNull(MDataTable2.Rows(0).Item("projdesc")), "", MDataTable2.Rows(0).Item("projdesc"))
                        End If
                    End If
                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "H_PROJCODE" Then
                    ' The help column for projects opens the lookup on every call, passing the
                    ' row's branch, then validates the returned code the same way as PROJCODE.
                    DataGridView1.CurrentRow.Cells("projcode").Value = HelpShow("projcode", Me.Name, "", "projcode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    mQuery = "Select * from glprojects "
                    mQuery = mQuery & "where (iscancel is null or iscancel<=0) and projcode=" & Val(DataGridView1.CurrentRow.Cells("projcode").Value) & " "
                    Dim MDatatable2 As DataTable
                    MDatatable2 = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If MDatatable2.Rows.Count <= 0 Then
                        M_CharWrk = Len(Trim(DataGridView1.CurrentRow.Cells("projcode").Value))
                        If M_CharWrk > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            Beep()
                        End If
                    Else
                        If IsDBNull(MDatatable2.Rows(0)("projcode")) Then
                            M_CharWrk = Len(Trim(.CurrentRow.Cells("projcode").Value))
                            If M_CharWrk > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                Call Beep()
                            End If
                        Else
                            .CurrentRow.Cells("projdesc").Value = IIf(IsDBNull(MDatatable2.Rows(0).Item("projdesc")), "", MDatatable2.Rows(0).Item("projdesc"))
                        End If
                    End If
                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "H_REFNO" Then
                    ' A blank or non-numeric acctcode becomes 0 through Val, as elsewhere.
                    DataGridView1.CurrentRow.Cells("refno").Value = HelpShow("SALES_REFNO", Me.Name, "", "RefNo", Val(DataGridView1.CurrentRow.Cells("acctcode").Value), "")
                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "H_REFDATE" Then
                    ' Same picker flow as the REFDATE help-key branch, but it runs without the
                    ' help key because this is the help column.
                    SelectPickDate = False
                    Dim DatePicker As New ADPickDate
                    With DatePicker
                        .ShowDialog()
                    End With
                    If SelectPickDate Then
                        DataGridView1.CurrentRow.Cells("REFDATE").Value = Format(sPickDate, "yyyyMMdd")
                    End If

                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "H_REMARKS" Then
                    ' Copies the row's remarks into the remarks box, shows the ShowRemarks panel
                    ' and focuses the box. This branch does not write anything back to the grid.
                    remarks.Text = DataGridView1.CurrentRow.Cells("remarks").Value
                    ShowRemarks.Visible = True
                    remarks.Focus()
                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "H_PROJCODE" Then
                    DataGridView1.CurrentRow.Cells("projcode").Value = HelpShow("projcode", Me.Name, "", "projcode", Val(DataGridView1.CurrentRow.Cells("brancode").Value), "")
                    mQuery = "Select * from glprojects "
                    mQuery = mQuery + "where (iscancel is null or iscancel<=0) "
                    mQuery = mQuery & "and projcode=" & Val(DataGridView1.CurrentRow.Cells("projcode").Value) & " "
                    Dim MDatatable2 As DataTable
                    MDatatable2 = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If MDatatable2.Rows.Count <= 0 Then
                        M_CharWrk = Len(Trim(DataGridView1.CurrentRow.Cells("projcode").Value))
                        If M_CharWrk > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            DataGridView1.CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(MDatatable2.Rows(0)("projcode")) Then
                            M_CharWrk = Len(Trim(DataGridView1.CurrentRow.Cells("projcode").Value))
                            If M_CharWrk > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Call Beep()
                            End If
                        Else
                            DataGridView1.CurrentRow.Cells("projdesc").Value = IIf(IsDBNull(MDatatable2.Rows(0).Item("projdesc")), "", MDatatable2.Rows(0).Item("projdesc"))
                        End If
                    End If
                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "BRANCODE" Then
                    ' Checks the branch against adbranches, skipping cancelled rows. On a match it
                    ' fills brandesc. The number comes from Val, so a blank cell is looked up as
                    ' 0.
                    mQuery = "Select * from adbranches "
                    mQuery = mQuery + "where (iscancel is null or iscancel<=0) "
                    mQuery = mQuery + "and brancode=" & Val(DataGridView1.CurrentRow.Cells("brancode").Value) & " "
                    Dim MDataTable2 As DataTable
                    MDataTable2 = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If MDataTable2.Rows.Count <= 0 Then
                        M_CharWrk = Len(Trim(DataGridView1.CurrentRow.Cells("brancode").Value))
                        If M_CharWrk > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            Beep()
                        End If
                    Else
                        ' A null brancode in the returned row counts as not found, matching the
                        ' other code checks.
                        If IsDBNull(MDataTable2.Rows(0)("brancode")) Then
                            M_CharWrk = Len(Trim(.CurrentRow.Cells("brancode").Value))
                            If M_CharWrk > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                Call Beep()
                            End If
                        Else
                            .CurrentRow.Cells("brandesc").Value = IIf(IsDBNull(MDataTable2.Rows(0).Item("brandesc")), "", MDataTable2.Rows(0).Item("brandesc"))
                        End If
                    End If
                ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "H_BRANCODE" Then
                    ' Unlike the other lookups, this one passes 0 rather than the row's branch,
                    ' since the branch itself is what is being chosen. The returned code is then
                    ' validated like BRANCODE.
                    DataGridView1.CurrentRow.Cells("brancode").Value = HelpShow("brancode", Me.Name, "", "brancode", 0, "")
                    mQuery = "Select * from adbranches "
                    mQuery = mQuery + "where (iscancel is null or iscancel<=0) "
                    mQuery = mQuery + "and brancode=" & Val(DataGridView1.CurrentRow.Cells("brancode").Value) & " "
                    Dim MDataTable2 As DataTable
                    MDataTable2 = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If MDataTable2.Rows.Count <= 0 Then
                        M_CharWrk = Len(Trim(DataGridView1.CurrentRow.Cells("brancode").Value))
                        If M_CharWrk > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            Beep()
                        End If
                    Else
                        If IsDBNull(MDataTable2.Rows(0)("brancode")) Then
                            M_CharWrk = Len(Trim(.CurrentRow.Cells("brancode").Value))
                            If M_CharWrk > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                Call Beep()
                            End If
                        Else
                            .CurrentRow.Cells("brandesc").Value = IIf(IsDBNull(MDataTable2.Rows(0).Item("brandesc")), "", MDataTable2.Rows(0).Item("brandesc"))
                        End If
                    End If
                End If
            End With
            ' This shows the outcome of whichever check ran. For columns without a check it shows
            ' the single space set at the start.
            txtMessage.Text = mErrMessage

            ' Totals are recalculated on every call that passes the entry guard, including calls
            ' that end with an error message.
            RefrTotal()
        End With
    End Sub

End Class
