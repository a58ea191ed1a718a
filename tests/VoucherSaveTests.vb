Imports System.Threading
Imports System.Threading.Tasks
Imports MySql.Data.MySqlClient

''' <summary>New, save, edit, undo, copy and cancel vouchers (jobs 3 to 6).</summary>
Public Class VoucherSaveTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so StartSession runs before every
    ''' test. Tests that need other data call it again with one extra SQL statement, as the
    ''' posted-period and locked-voucher tests do.
    ''' </summary>
    Public Sub New()
        StartSession()
    End Sub

    Private Function Lines(ByVal vochno As String) As DataTable
        Return Rows("select brancode,acctcode,tranno,drcrtype,amount,dramount,cramount,iscancel from gltran where vochtype='JV' and vochno='" & vochno & "' order by tranno")
    End Function

    <Fact>
    Public Sub NewVoucher_TwoBalancedLines_SavesUnderTheNextNumberOfItsMonth()
        ' The time is taken before and after the form runs. The saved stamps, kept to the minute,
        ' must match one of the two, so a run that crosses one minute boundary still passes.
        Dim stamps As New List(Of String) From {Format(Now, "yyyyMMdd HH:mm")}
        WithForm(Sub(form)
                     ' The number is the year and month of vochdate plus a four-digit count. For
                     ' 15 January 2027 that gives "2701" then "0001", and the second save in the
                     ' same month gives "27010002".
                     For Each expected In {"27010001", "27010002"}
                         form.cmdNew.PerformClick()
                         Assert.Equal("**NEW**", form.vochno.Text)
                         form.vochdate.Value = New Date(2027, 1, 15)
                         AddLine(form, "1", "1100", "250", "")
                         AddLine(form, "2", "1100", "", "250")
                         ' A debit of 250 and a credit of 250 leave a difference of 0.00, which is
                         ' what lets the save go ahead.
                         Assert.Equal("0.00", form.DiffAmnt.Text)
                         form.cmdSav.PerformClick()
                         Assert.Equal(expected, form.vochno.Text)
                     Next
                     ' After the second save, Save is expected to be disabled and the grid to hold
                     ' just the two saved lines.
                     Assert.False(form.cmdSav.Enabled)
                     Assert.Equal(2, form.DataGridView1.Rows.Count)
                 End Sub)
        stamps.Add(Format(Now, "yyyyMMdd HH:mm"))
        Dim header = Rows("select * from glmast where vochno='27010001'").Rows(0)
        Assert.Equal("TESTER", header("entruser"))
        Assert.Contains(CStr(header("entrdttm")), stamps)
        Assert.Contains(CStr(header("updtdttm")), stamps)
        Assert.Equal(New Date(2027, 1, 15), header("vochdate"))
        Dim saved = Lines("27010001")
        Assert.Equal(2, saved.Rows.Count)
        ' Lines are numbered 1 and 2 in the order they were entered.
        Assert.Equal({1, 2}, saved.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("tranno"))))
        Assert.Equal("D", saved.Rows(0)("drcrtype"))
        Assert.Equal(250D, CDec(saved.Rows(1)("cramount")))
        ' The second line was added with "2" as its first value, and it is saved with brancode 2.
        Assert.Equal(2, CInt(saved.Rows(1)("brancode")))
    End Sub

    ''' <summary>
    ''' Another user's save of the same number is still open when the form reads the highest
    ''' number; it commits once the form's insert of that number waits for it.
    ''' </summary>
    <Fact>
    Public Sub NewVoucher_SavedAtTheSameMomentAsAnother_TakesTheNextNumber()
        ' The other connection inserts voucher 26120003 inside an open transaction. The form
        ' cannot see that uncommitted row when it reads the highest number, so it also picks
        ' 26120003.
        Using other As New MySqlConnection(ConnStr)
            other.Open()
            Dim otherSave = other.BeginTransaction()
            Call New MySqlCommand("insert into glmast (vochtype,vochno,entruser) values ('JV','26120003','OTHER')", other, otherSave).ExecuteNonQuery()
            Call New MySqlCommand("insert into gltran (vochtype,vochno,tranno,acctcode) values ('JV','26120003',1,'1100')", other, otherSave).ExecuteNonQuery()
            ' Polls the process list up to 100 times, 50 ms apart (about 5 seconds). It waits
            ' until the form's insert into glmast is running and blocked by the open transaction,
            ' then commits. After the timeout it commits anyway, so the test cannot hang. The
            ' poll's own text starts with "select", so it never matches its own pattern.
            Dim commit = Task.Run(Sub()
                                      Dim waited = 0
                                      Do While waited < 100 AndAlso Rows("select 1 from information_schema.processlist where info like 'Insert Into glmast%'").Rows.Count = 0
                                          Thread.Sleep(50)
                                          waited += 1
                                      Loop
                                      otherSave.Commit()
                                  End Sub)
            WithForm(Sub(form)
                         form.cmdCopy.PerformClick()
                         form.vochdate.Value = New Date(2026, 12, 20)
                         Answer(Sub() form.cmdSav.PerformClick())
                         ' Once the other save commits, the form's first insert fails on the taken
                         ' number, and the form is expected to retry with the next one, 26120004.
                         Assert.Equal("26120004", form.vochno.Text)
                     End Sub)
            ' Waits for the commit task before the connection is disposed, so any error in the
            ' task surfaces in this test.
            commit.Wait()
        End Using
        ' The other user's voucher keeps its owner and its single line. The copy lands whole under
        ' the next number.
        Assert.Equal("OTHER", Rows("select entruser from glmast where vochno='26120003'").Rows(0)(0))
        Assert.Equal(1, Lines("26120003").Rows.Count)
        Assert.Equal(2, Lines("26120004").Rows.Count)
    End Sub

    <Fact>
    Public Sub Save_IsRefused_WithADifferenceNoLinesOrADateInThePostedPeriod()
        WithForm(Sub(form)
                     form.cmdNew.PerformClick()
                     form.vochdate.Value = New Date(2027, 1, 15)
                     ' With no lines entered, the first refusal is the "No Child Transactions"
                     ' message.
                     Answer(Sub() form.cmdSav.PerformClick(), Press(DialogResult.OK))
                     AddLine(form, "1", "1100", "250", "")
                     ' A single 250 debit leaves a difference, so the save is refused again.
                     Answer(Sub() form.cmdSav.PerformClick(), Press(DialogResult.OK))
                     AddLine(form, "2", "1100", "", "250")
                     ' 31 October 2026 falls inside the posted period, so the balanced voucher is
                     ' refused with "Invalid Date".
                     form.vochdate.Value = New Date(2026, 10, 31)
                     Answer(Sub() form.cmdSav.PerformClick(), Press(DialogResult.OK))
                     Assert.Equal("**NEW**", form.vochno.Text)
                     ' None of the three refused saves may write anything, so the tables still
                     ' hold 3 headers and 6 lines.
                     Assert.Equal(3, Rows("select * from glmast").Rows.Count)
                     Assert.Equal(6, Rows("select * from gltran").Rows.Count)
                     ' Emptying adposting removes the posted period. The same October date then
                     ' saves as the first number of that month, 26100001.
                     Rows("delete from adposting")
                     form.cmdSav.PerformClick()
                     Assert.Equal("26100001", form.vochno.Text)
                 End Sub)
        Assert.Equal({"No Child Transactions exist, save will not process further",
                      "Difference must be NIL in order to save the voucher", "Invalid Date"}, Messages)
    End Sub

    <Fact>
    Public Sub Edit_ReplacesTheLines_NettingEachRowAndLeavingOutEmptyRows()
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     Assert.True(form.cmdSav.Enabled And form.vochdate.Enabled)
                     ' Row 0 gets a debit of 100 and a credit of 30, which should net to a debit
                     ' of 70 (type D). Row 1 becomes a credit of 70, so the voucher balances.
                     TypeCell(form, 0, "dramount", "100")
                     TypeCell(form, 0, "cramount", "30")
                     TypeCell(form, 1, "cramount", "70")
                     ' A line of 0 and 0 is expected to be dropped on save, which leaves two rows.
                     AddLine(form, "1", "1100", "0", "0")
                     form.cmdSav.PerformClick()
                     Assert.Equal(2, form.DataGridView1.Rows.Count)
                     Assert.Equal("70.00", form.Tdramount.Text)
                 End Sub)
        Dim saved = Lines("26120002")
        Assert.Equal(2, saved.Rows.Count)
        Assert.Equal({"D", "C"}, saved.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("drcrtype"))))
        ' The credit row stores dramount 0. Both rows store the netted 70 in amount, which is
        ' always positive.
        Assert.Equal({70D, 0D}, saved.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("dramount"))))
        Assert.Equal({70D, 70D}, saved.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("amount"))))
        Assert.Equal("TESTER", Rows("select updtuser from glmast where vochno='26120002'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub Undo_WhileEditing_BringsBackTheStoredLines()
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     ' The typed 999 and the deleted row must both vanish on undo. The grid should
                     ' reload the stored 750 and go back to read-only.
                     TypeCell(form, 0, "dramount", "999")
                     form.BDel.PerformClick()
                     form.cmdRev.PerformClick()
                     Assert.Equal(2, form.DataGridView1.Rows.Count)
                     Assert.Equal("750.00", form.DataGridView1.Rows(0).Cells("dramount").Value)
                     Assert.True(form.DataGridView1.ReadOnly)
                 End Sub)
        Assert.Equal(750D, CDec(Lines("26120002").Rows(0)("dramount")))
    End Sub

    <Fact>
    Public Sub Copy_ThenSave_MakesANewVoucherWithTheSameLines()
        WithForm(Sub(form)
                     ' Copy keeps the shown voucher's lines but resets the number. Saving it with
                     ' a December 2026 date gives the next December number, 26120003.
                     form.cmdCopy.PerformClick()
                     Assert.Equal("**NEW**", form.vochno.Text)
                     form.vochdate.Value = New Date(2026, 12, 20)
                     form.cmdSav.PerformClick()
                     Assert.Equal("26120003", form.vochno.Text)
                 End Sub)
        Dim copied = Lines("26120003")
        Assert.Equal(2, copied.Rows.Count)
        Assert.Equal({"2900", "2900"}, copied.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("acctcode"))))
        Assert.Equal(750D, CDec(copied.Rows(1)("cramount")))
        ' The source voucher keeps its two lines and its own date, 5 December 2026.
        Assert.Equal(2, Lines("26120002").Rows.Count)
        Assert.Equal(New Date(2026, 12, 5), Rows("select vochdate from glmast where vochno='26120002'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub Delete_AsksThenFlagsTheVoucherCancelled()
        WithForm(Sub(form)
                     ' Answering No must leave the voucher untouched. Answering Yes cancels it,
                     ' and a confirmation box then needs OK, which gives the three messages below.
                     Answer(Sub() form.cmdDel.PerformClick(), Press(DialogResult.No))
                     Assert.Equal(0, CInt(Rows("select iscancel from glmast where vochno='26120002'").Rows(0)(0)))
                     Answer(Sub() form.cmdDel.PerformClick(), Press(DialogResult.Yes), Press(DialogResult.OK))
                 End Sub)
        Assert.Equal({"Are You Sure, Delete this document ?", "Are You Sure, Delete this document ?", "Document Cancelled Seccessfully!"}, Messages)
        Dim header = Rows("select iscancel,cancuser,cancdttm from glmast where vochno='26120002'").Rows(0)
        Assert.Equal(1, CInt(header("iscancel")))
        Assert.Equal("TESTER", header("cancuser"))
        ' Every line of the cancelled voucher must also be flagged, so no line may remain with
        ' iscancel other than 1.
        Assert.Equal(0, Rows("select * from gltran where vochno='26120002' and iscancel<>1").Rows.Count)
        ' Reopening the form shows the cancelled state, and Edit, Delete and Preview are expected
        ' to be off.
        WithForm(Sub(form)
                     Assert.True(form.isCancel.Visible)
                     Assert.Equal("TESTER", form.cancuser.Text)
                     Assert.False(form.cmdEdt.Enabled Or form.cmdDel.Enabled Or form.cmdPrvw.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Delete_InThePostedPeriod_IsRefused()
        ' The posted date equals the voucher's date, 5 December 2026, so a voucher dated on the
        ' posted date itself counts as posted.
        StartSession("update adposting set postdate='20261205'")
        WithForm(Sub(form) Answer(Sub() form.cmdDel.PerformClick(), Press(DialogResult.OK)))
        Assert.Equal({"Cannot delete transactions in Posted Period"}, Messages)
        Assert.Equal(0, CInt(Rows("select iscancel from glmast where vochno='26120002'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub Rights_LockedVoucherAndAccessFlags_TurnTheButtonsOff()
        ' A locked voucher turns off only Edit and Delete. Preview, Copy and New stay on.
        StartSession("update glmast set islocked=1 where vochno='26120002'")
        WithForm(Sub(form)
                     Assert.True(form.islocked.Visible)
                     Assert.False(form.cmdEdt.Enabled Or form.cmdDel.Enabled)
                     Assert.True(form.cmdPrvw.Enabled And form.cmdCopy.Enabled And form.cmdNew.Enabled)
                 End Sub)
        ' With all four access flags at "0000", New, Edit, Delete and Preview are expected to be
        ' off after moving to the next voucher. Copy stays on.
        sAccess = "0000"
        WithForm(Sub(form)
                     form.cmdNext.PerformClick()
                     Assert.False(form.cmdNew.Enabled Or form.cmdEdt.Enabled Or form.cmdDel.Enabled Or form.cmdPrvw.Enabled)
                     Assert.True(form.cmdCopy.Enabled)
                 End Sub)
    End Sub

End Class
