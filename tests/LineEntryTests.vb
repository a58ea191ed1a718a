''' <summary>Line entry: code checks, lookups, narration, Add and Delete, amounts (job 7).</summary>
Public Class LineEntryTests

    ''' <summary>
    ''' Each test reloads the schema and sample data and resets the session globals, so no edit from
    ''' one test reaches the next.
    ''' </summary>
    Public Sub New()
        StartSession()
    End Sub

    ''' <summary>
    ''' Returns the cell's raw Value rather than its formatted text, so numbers such as tranno come
    ''' back as stored.
    ''' </summary>
    Private Shared Function Cell(ByVal form As VoucherUpdateForm, ByVal row As Integer, ByVal column As String) As Object
        Return form.DataGridView1.Rows(row).Cells(column).Value
    End Function

    ''' <summary>A reply to the code lookup: checks the codes it lists, then picks one.</summary>
    Private Shared Function PickCode(ByVal listed As String(), ByVal code As String, ByVal withEnter As Boolean) As Action(Of Form)
        ' Answer runs this reply on the UI thread once the modal lookup is visible. Single throws
        ' unless the window holds exactly one grid; Answer then cancels the window and rethrows
        ' after the action.
        Return Sub(window)
                   Dim grid = window.Controls.OfType(Of DataGridView)().Single()
                   ' Assert.Equal on arrays compares order as well as content, so a lookup listing
                   ' the same codes in another order fails.
                   Dim codes = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)).ToArray()
                   Assert.Equal(listed, codes)
                   ' The code must be one of the listed codes. Otherwise IndexOf returns -1 and
                   ' the row access below throws.
                   Dim row = Array.IndexOf(codes, code)
                   ' The two branches cover both ways of picking: Enter on the current cell goes
                   ' through the window's KeyDown, and the other path double-clicks the row.
                   If withEnter Then
                       grid.CurrentCell = grid.Rows(row).Cells(0)
                       Raise(window, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Else
                       Raise(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, row))
                   End If
               End Sub
    End Function

    ''' <summary>
    ''' Typing 1200 into row 0 fills its description and clears the message. Typing 5100 is refused.
    ''' Typing 1300 is kept with its description but flagged as a control account.
    ''' </summary>
    <Fact>
    Public Sub AccountCode_IsCheckedAgainstTheRowsBranch()
        WithForm(Sub(form)
                     ' Lines only react in edit mode; the view-mode test shows that clicks there
                     ' do nothing.
                     form.cmdEdt.PerformClick()
                     TypeCell(form, 0, "acctcode", "1200")
                     Assert.Equal("Bank Current Account", Cell(form, 0, "acctdesc"))
                     Assert.Equal("", Trim(form.txtMessage.Text))
                     ' 5100 is a real account, since row 1's lookup offers it as Rent Expense. Row
                     ' 0's lookup does not list it, so here it counts as invalid.
                     TypeCell(form, 0, "acctcode", "5100")
                     Assert.Equal("Invalid Code, please enter a valid one!", form.txtMessage.Text)
                     TypeCell(form, 0, "acctcode", "1300")
                     Assert.Equal("Entry is not allowed in Control Account!", form.txtMessage.Text)
                     Assert.Equal("Trade Debtors Control", Cell(form, 0, "acctdesc"))
                     ' Leaving a valid value in another cell of the row clears the previous
                     ' warning.
                     TypeCell(form, 0, "refno", "X1")
                     Assert.Equal("", Trim(form.txtMessage.Text))
                 End Sub)
    End Sub

    ''' <summary>
    ''' Branch 1 and project 1 fill their names on row 1, while branch 7 matches no branch and
    ''' raises the invalid-code message.
    ''' </summary>
    <Fact>
    Public Sub BranchAndProjectCodes_FillTheirNames()
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     TypeCell(form, 1, "brancode", "1")
                     Assert.Equal("Head Office", Cell(form, 1, "brandesc"))
                     TypeCell(form, 1, "projcode", "1")
                     Assert.Equal("General Project", Cell(form, 1, "projdesc"))
                     TypeCell(form, 1, "brancode", "7")
                     Assert.Equal("Invalid Code, please enter a valid one!", form.txtMessage.Text)
                 End Sub)
    End Sub

    ''' <summary>
    ''' The lookup lists differ by row: row 1 offers 1100, 2900 and 5100, while row 0 offers 1100,
    ''' 1200, 1300 and 2900.
    ''' </summary>
    <Fact>
    Public Sub AccountLookup_ListsTheRowsBranch_AndItsPickIsChecked()
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     Answer(Sub() ClickCell(form, 1, "h_acctcode"), PickCode({"1100", "2900", "5100"}, "5100", False))
                     Assert.Equal("5100", Cell(form, 1, "acctcode"))
                     Assert.Equal("Rent Expense", Cell(form, 1, "acctdesc"))
                     ' F2 opens the lookup for the grid's current cell, so that cell is moved to
                     ' row 0's acctcode first.
                     form.DataGridView1.CurrentCell = form.DataGridView1.Rows(0).Cells("acctcode")
                     Answer(Sub() Raise(form.DataGridView1, "OnKeyDown", New KeyEventArgs(Keys.F2)), PickCode({"1100", "1200", "1300", "2900"}, "1300", True))
                     Assert.Equal("1300", Cell(form, 0, "acctcode"))
                     ' A code picked from the lookup is checked like a typed one, so control
                     ' account 1300 still brings the warning.
                     Assert.Equal("Entry is not allowed in Control Account!", form.txtMessage.Text)
                     ' Closing the lookup without a pick leaves row 1's account empty, replacing
                     ' the 5100 picked earlier.
                     Answer(Sub() ClickCell(form, 1, "h_acctcode"), Sub(window) window.Close())
                     Assert.Equal("", Cell(form, 1, "acctcode"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub NarrationButton_OpensTheRemarksPanel_AndItsCloseWritesBack()
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     ClickCell(form, 1, "h_remarks")
                     Assert.True(form.ShowRemarks.Visible)
                     Assert.Equal("Settlement", form.remarks.Text)
                     ' The leading and trailing spaces check that the text is trimmed when written
                     ' back to the row.
                     form.remarks.Text = "  Settled in cash "
                     ' The close button hides the panel and stores the text in the remarks cell of
                     ' row 1, the row whose button opened it.
                     form.Button1.PerformClick()
                     Assert.False(form.ShowRemarks.Visible)
                     Assert.Equal("Settled in cash", Cell(form, 1, "remarks"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub AddAndDelete_NumberTheLines_AndTheTotalsFollow()
        WithForm(Sub(form)
                     form.cmdNew.PerformClick()
                     ' Debits are 1250 + 750 = 2000 and the credit is 2000, so both totals read
                     ' 2,000.00 and the difference reads 0.00.
                     AddLine(form, "1", "1100", "1250", "")
                     AddLine(form, "1", "1200", "750", "")
                     AddLine(form, "2", "1100", "", "2000")
                     ' Lines are numbered 1, 2, 3 in the order Add created them.
                     Assert.Equal({1.0, 2.0, 3.0}, Enumerable.Range(0, 3).Select(Function(r) CDbl(Cell(form, r, "tranno"))))
                     Assert.Equal("2,000.00", form.Tdramount.Text)
                     Assert.Equal("2,000.00", form.Tcramount.Text)
                     Assert.Equal("0.00", form.DiffAmnt.Text)
                     ' Delete acts on the current row, here the 1200 line carrying the 750 debit.
                     form.DataGridView1.CurrentCell = form.DataGridView1.Rows(1).Cells("acctcode")
                     form.BDel.PerformClick()
                     ' The third entry is the grid's empty new row, whose acctcode is Nothing.
                     Assert.Equal({"1100", "1100", Nothing}, form.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("acctcode").Value))
                     Assert.Equal("1,250.00", form.Tdramount.Text)
                     ' Debit 1250 minus credit 2000 gives the -750.00 difference.
                     Assert.Equal("-750.00", form.DiffAmnt.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AmountCells_RefuseLetters()
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     With form.DataGridView1
                         .Focus()
                         .CurrentCell = .Rows(0).Cells("dramount")
                         .BeginEdit(True)
                         .EditingControl.Text = ""
                         ' SendKeys needs real focus and a running message loop, hence Focus and
                         ' RunMessageLoop. The letters and the second point are dropped, leaving
                         ' 12.5.
                         SendKeys.Send("1a2.5.x")
                         ' The text is read inside the loop, before the loop's end disposes the
                         ' form.
                         Assert.Equal("12.5", RunMessageLoop(form, Function() form.DataGridView1.EditingControl.Text))
                     End With
                 End Sub)
    End Sub

    <Fact>
    Public Sub InViewMode_AClickOnACellDoesNothing()
        WithForm(Sub(form)
                     ' With no replies given, any modal window the click opens fails the test.
                     Answer(Sub() ClickCell(form, 0, "h_acctcode"))
                     ClickCell(form, 0, "h_remarks")
                     Assert.False(form.ShowRemarks.Visible)
                     ' The message box keeps its initial text, showing that no code check ran.
                     Assert.Equal("Message", form.txtMessage.Text)
                 End Sub)
    End Sub

End Class
