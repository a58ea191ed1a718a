''' <summary>Open, browse, List-View, Enter and Close (jobs 1, 2, 9 and 11).</summary>
Public Class OpenBrowseTests

    ''' <summary>
    ''' Fresh data and globals for every test, including an empty sLinkDoc.
    ''' </summary>
    Public Sub New()
        StartSession()
    End Sub

    <Fact>
    Public Sub Open_LandsOnHighestVoucherWithHeaderLinesAndTotals()
        WithForm(Sub(form)
                     ' The title joins the menu description, company name and user id set by
                     ' StartSession.
                     Assert.Equal("Inter-Branch Journal Voucher @ Sample Trading Co. (TESTER) Ver. 1.0.0.0", form.Text)
                     Assert.Equal("JV", form.vochtype.Text)
                     Assert.Equal("26120002", form.vochno.Text)
                     Assert.Equal(New Date(2026, 12, 5), form.vochdate.Value.Date)
                     Assert.Equal("ADMIN", form.entruser.Text)
                     ' The update stamp shows as yyyyMMdd HH:mm.
                     Assert.Equal("20261205 11:45", form.updtdttm.Text)
                     Assert.False(form.isCancel.Visible)
                     Assert.Equal(2, form.DataGridView1.Rows.Count)
                     Assert.Equal("Inter-Branch Account City", form.DataGridView1.Rows(1).Cells("acctdesc").Value)
                     Assert.Equal("750.00", form.Tdramount.Text)
                     Assert.Equal("750.00", form.Tcramount.Text)
                     Assert.Equal("0.00", form.DiffAmnt.Text)
                     ' And evaluates every operand, so each browse button must be enabled.
                     Assert.True(form.cmdNew.Enabled And form.cmdEdt.Enabled And form.cmdDel.Enabled And form.cmdPrvw.Enabled)
                     ' The assertion fails if Save is enabled or if the grid is editable.
                     Assert.False(form.cmdSav.Enabled Or form.DataGridView1.ReadOnly = False)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Open_WithLinkedDocument_LandsOnThatVoucher()
        ' The link is set before the form is created, and StartSession clears it for later tests.
        sLinkDoc = "26110001"
        WithForm(Sub(form)
                     Assert.Equal("26110001", form.vochno.Text)
                     Assert.Equal("Cash sent to city", form.DataGridView1.Rows(0).Cells("remarks").Value)
                     Assert.Equal("500.00", form.Tdramount.Text)
                 End Sub)
    End Sub

    ''' <summary>
    ''' JV numbers in order are 26110001, 26120001 and 26120002. Next at the last voucher and
    ''' Previous at the first both stay where they are.
    ''' </summary>
    <Fact>
    Public Sub PreviousAndNext_MoveThroughTheTypeAndStayAtTheEnds()
        WithForm(Sub(form)
                     form.cmdNext.PerformClick()
                     Assert.Equal("26120002", form.vochno.Text)
                     form.cmdPrev.PerformClick()
                     Assert.Equal("26120001", form.vochno.Text)
                     Assert.Equal("RENT12", form.DataGridView1.Rows(0).Cells("refno").Value)
                     form.cmdPrev.PerformClick()
                     form.cmdPrev.PerformClick()
                     Assert.Equal("26110001", form.vochno.Text)
                     form.cmdNext.PerformClick()
                     Assert.Equal("26120001", form.vochno.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Previous_WithReportLimitDays_StopsAtTheLimit()
        ' The day count is taken from today, so the limit lands on the same calendar date on
        ' whatever day the test runs. Two Previous clicks then stop at 26120001 instead of
        ' reaching 26110001.
        sReportLimitDays = CInt((Now.Date - New Date(2026, 11, 20)).TotalDays)
        WithForm(Sub(form)
                     form.cmdPrev.PerformClick()
                     form.cmdPrev.PerformClick()
                     Assert.Equal("26120001", form.vochno.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ListView_FiltersAsYouType_AndDoubleClickOpensTheVoucher()
        WithForm(Sub(form)
                     form.TabControl1.SelectedTab = form.TabPage2
                     ' Six rows are listed before any filter is applied.
                     Assert.Equal(6, DirectCast(form.FindGrid.DataSource, DataView).Count)
                     ' Lower-case text still matches "Inter-Branch Account City", and two rows
                     ' pass.
                     form.FindAcct.Text = "inter-branch"
                     Assert.Equal(2, DirectCast(form.FindGrid.DataSource, DataView).Count)
                     ' The account filter is cleared first, so the count of 2 reflects the voucher
                     ' number alone: the two lines of 26110001.
                     form.FindAcct.Text = ""
                     form.findvoch.Text = "2611"
                     Assert.Equal(2, DirectCast(form.FindGrid.DataSource, DataView).Count)
                     Assert.Equal("26110001", form.FindGrid.Rows(0).Cells("VochNo").Value)
                     Assert.Equal("500.00", form.FindGrid.Rows(1).Cells("Debit").FormattedValue)
                     ' Double-clicking a row switches back to the entry tab and loads that row's
                     ' voucher with both of its lines.
                     Raise(form.FindGrid, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 1))
                     Assert.Same(form.TabPage1, form.TabControl1.SelectedTab)
                     Assert.Equal("26110001", form.vochno.Text)
                     Assert.Equal(2, form.DataGridView1.Rows.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Enter_InATextBox_MovesToTheNextField()
        WithForm(Sub(form)
                     form.TabControl1.SelectedTab = form.TabPage2
                     form.FindAcct.Focus()
                     ' Enter is handled in key pre-processing, so it needs the real loop that
                     ' RunMessageLoop runs.
                     SendKeys.Send("{ENTER}")
                     Assert.Same(form.FindNow, RunMessageLoop(form, Function() form.ActiveControl))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Close_ClosesTheForm()
        WithForm(Sub(form)
                     form.cmdExt.PerformClick()
                     ' DoEvents lets the close take effect. The check accepts either a disposed
                     ' form or a hidden one.
                     Application.DoEvents()
                     Assert.True(form.IsDisposed Or Not form.Visible)
                 End Sub)
    End Sub

End Class
