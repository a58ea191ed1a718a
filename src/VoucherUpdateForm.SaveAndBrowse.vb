' Saves a voucher and lets the user browse between saved ones. On save, the form is checked first,
' a new voucher gets a number, and the glmast header row is written. The gltran lines are then
' replaced without losing the old ones if a write fails: existing lines are flagged iscancel=1,
' the grid lines are inserted as one batch, and only then are the flagged lines deleted. An
' attached document is uploaded if one is pending. The Prev and Next buttons look up the
' neighbouring voucher number in glmast and reload the form through InitReco.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.IO

Imports System.Data.DataTable

Imports System.Drawing.Printing

Partial Public Class VoucherUpdateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every check below runs only while misErrors is still zero, so the user sees at most one
    ''' warning per click. RefrTotal runs first so that DiffAmnt reflects the current grid.
    ''' </summary>
    Private Sub cmdsav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSav.Click
        Call RefrTotal()

        ' Assigning Nothing sets the error counter back to zero before the checks.
        misErrors = Nothing

        If misErrors <= 0 And IsDBNull(vochdate.Value) Then
            MsgBox("Date not properly entered!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And Val(DiffAmnt.Text) <> 0 Then
            MsgBox("Difference must be NIL in order to save the voucher", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' When AllowUserToAddRows is on, the grid always shows its blank new-row line, so a count
        ' of 1 still means there are no real lines.
        If misErrors <= 0 And DataGridView1.Rows.Count <= IIf(DataGridView1.AllowUserToAddRows, 1, 0) Then
            MsgBox("No Child Transactions exist, save will not process further", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If


        If misErrors > 0 Then
            Exit Sub
        End If


        ' The period check runs only after the basic checks pass, so it never repeats their
        ' warnings.
        If Not ChckPerd(vochdate.Value) Then
            MsgBox("Invalid Date", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors > 0 Then
            Exit Sub
        End If

        txtMessage.Text = ""
        misErrors = Nothing

        mErrMessage = ""
        Dim basedocno As String
        Dim uiRecodset As DataTable
        Dim mMaxQuery As String


        ' This is captured before a number is assigned, so after the retry jump the code still
        ' knows the voucher is new even though vochno is now filled.
        Dim mNewVoch As Boolean = Val(vochno.Text) <= 0
NewNumber:
        ' New numbers are the yyMM of the voucher date followed by four digits. MAX in SQL returns
        ' a single row, which is NULL when no voucher of this type has that prefix, and then the
        ' sequence starts at 0001. Otherwise the highest number plus one is padded to eight
        ' digits, so a maximum ending in 0017 becomes the same prefix ending in 0018.
        If Val(vochno.Text) <= 0 Then
            basedocno = ""
            mMaxQuery = "select max(vochno) as MaxVochno "
            mMaxQuery = mMaxQuery + "from glmast "
            mMaxQuery = mMaxQuery + "where vochtype='" & SqlStr(vochtype.Text) & "' "
            mMaxQuery = mMaxQuery + "and left(vochno,4)='" & Format(vochdate.Value, "yyMM") & "' "

            uiRecodset = getdata(dsnCompType, dsnCompStr, mMaxQuery)


            If uiRecodset.Rows.Count >= 1 Then
                If IsDBNull(uiRecodset.Rows(0)("MaxVochno")) Then
                    basedocno = Format(vochdate.Value, "yyMM") & "0001"
                Else
                    basedocno = Format(Val(uiRecodset.Rows(0)("maxvochno")) + 1, "00000000")
                End If
            Else
                ' This is reached only when getdata returns an empty table.
                basedocno = "00000000"
            End If

            vochno.Text = basedocno
        End If


        ' This is the key condition passed to check_tranexist to find the existing header row.
        mQuery = "vochtype='" & SqlStr(Trim(vochtype.Text)) & "' "
        mQuery = mQuery & "and vochno='" & SqlStr(Trim(vochno.Text)) & "' "

        ' The header row of a new voucher is always inserted, so a number that another user has
        ' just saved is never taken over. The update below then runs for both new and existing
        ' vouchers.
        If Not mNewVoch AndAlso check_tranexist(dsnCompType, dsnCompStr, "glmast", mQuery) = True Then

        Else

            ' Only the key and audit columns are inserted here. The date, document name and the
            ' remaining fields are filled by the update that follows.
            mQuery = "Insert Into glmast(brancode,vochtype,vochno,"

            mQuery = mQuery & "iscancel,cancuser,cancdttm,entruser,entrdttm) "

            mQuery = mQuery & "Values(0,'" & SqlStr(vochtype.Text) & "',"
            mQuery = mQuery & "'" & SqlStr(Trim(vochno.Text)) & "',"



            ' Entry time is stored as text in the yyyyMMdd HH:mm format, the same format the
            ' update uses for updtdttm.
            mQuery = mQuery + "0,'','','" & SqlStr(sUserId) & "','" & Format(Now, "yyyyMMdd HH:mm") & "'"

            mQuery = mQuery & ")"

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)


            ' exec_sql reports failure through a non-empty message, and empty text means the
            ' statement succeeded.
            If Len(Trim(mErrMessage)) <= 0 Then
                CurRec = vbNull
            ElseIf mNewVoch AndAlso InStr(mErrMessage, "Duplicate entry") > 0 Then
                ' Another user saved this number first: the next one is taken.
                vochno.Text = ""
                ' Clearing vochno makes Val return 0, so the block at NewNumber reads a fresh
                ' maximum.
                GoTo NewNumber
            Else
                MsgBox(mQuery & " - " & mErrMessage)
                Exit Sub
            End If


        End If


        ' For an existing voucher mErrMessage is still empty from the reset above, so this update
        ' runs for both paths. The cheque fields and cancel flags are cleared on every save.
        If Len(Trim(mErrMessage)) <= 0 Then
            mQuery = "Update glmast Set "

            mQuery = mQuery & "vochdate='" & Format(vochdate.Value, "yyyy-MM-dd") & "',"
            mQuery = mQuery & "corrcode='',"
            mQuery = mQuery & "cheqno='',"
            mQuery = mQuery & "cheqdate='',"
            mQuery = mQuery & "cheqdrwn='',"
            mQuery = mQuery & "iscancel=0,cancuser='',cancdttm='',"
            mQuery = mQuery & "docname='" & SqlStr(Trim(docname.Text)) & "',"

            mQuery = mQuery & "updtuser='" & SqlStr(sUserId) & "',"
            mQuery = mQuery & "updtdttm='" & Format(Now, "yyyyMMdd HH:mm") & "' "

            mQuery = mQuery & "where vochtype='" & SqlStr(vochtype.Text) & "' and vochno='" & SqlStr(vochno.Text) & "' "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mQuery & " - " & mErrMessage)
                Exit Sub
            End If


        End If

        ' Existing lines are flagged rather than deleted, so the new lines, inserted with
        ' iscancel=0, can be told apart from them. The old lines are removed only after the insert
        ' batch succeeds.
        mQuery = "update gltran set iscancel=1 "
        mQuery = mQuery + "Where vochtype='" & SqlStr(vochtype.Text) & "' and vochno='" & SqlStr(vochno.Text) & "' "
        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
        If Len(Trim(mErrMessage)) > 0 Then
            MsgBox(mQuery & " - " & mErrMessage)
            Exit Sub
        End If

        Dim msqlstr As String

        msqlstr = ""

        ' Line numbers restart at 1 on every save and count only the lines that are actually
        ' posted.
        mtranno = 0


        Dim curbal, curcramount, curdramount As Double


        Dim curLoopCount As Integer

        ' Rows whose acctcode is DBNull are skipped entirely.
        For curLoopCount = 0 To DataGridView1.Rows.Count - 1
            If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("acctcode").Value) Then
                GoTo skipit
            End If

            curdramount = 0
            If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("dramount").Value) Then

            Else
                ' Thousands separators are removed before Val, which stops at the first
                ' non-numeric character. For example, "1,250.50" becomes 1250.5.
                curdramount = Val(Replace(CStr(DataGridView1.Rows(curLoopCount).Cells("dramount").Value), ",", ""))
            End If

            curcramount = 0
            If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("cramount").Value) Then

            Else
                curcramount = Val(Replace(CStr(DataGridView1.Rows(curLoopCount).Cells("cramount").Value), ",", ""))
            End If

            curbal = 0
            ' A row holding both a debit and a credit is posted as its net amount. For example,
            ' debit 500 and credit 200 gives 300, posted as 'D' with dramount 300 and cramount 0.
            curbal = curdramount - curcramount

            ' Rows with both amounts at zero add nothing and use no line number. A row with equal
            ' non-zero amounts gives curbal 0 and is posted as 'D' with zero amounts.
            If curdramount <> 0 Or curcramount <> 0 Then

                mtranno = mtranno + 1

                ' All inserts are joined into one string, each one ending in ';', and sent in a
                ' single exec_sql call after the loop.
                msqlstr = msqlstr + "Insert Into gltran(brancode,vochtype,vochno,tranno,"
                msqlstr = msqlstr + "vochdate,acctcode,refno,remarks,acctcorr,"


                msqlstr = msqlstr + "projcode,projdesc,"

                msqlstr = msqlstr + "amount,drcrtype,drcrsign,dramount,cramount,"

                msqlstr = msqlstr + "iscancel) "

                msqlstr = msqlstr + "Values("
                If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("brancode").Value) Then
                    msqlstr = msqlstr + "0,"
                Else
                    msqlstr = msqlstr + "" & Val(DataGridView1.Rows(curLoopCount).Cells("brancode").Value) & ","
                End If


                msqlstr = msqlstr + "'" & SqlStr(vochtype.Text) & "','" & SqlStr(vochno.Text) & "'," & mtranno & ","

                msqlstr = msqlstr + "'" & Format(vochdate.Value, "yyyy-MM-dd") & "',"

                If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("acctcode").Value) Then
                    msqlstr = msqlstr + "'',"
                Else
                    msqlstr = msqlstr + "'" & SqlStr(DataGridView1.Rows(curLoopCount).Cells("acctcode").Value) & "',"
                End If

                If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("refno").Value) Then
                    msqlstr = msqlstr + "'',"
                Else
                    ' Apostrophes are stripped from the free-text fields before escaping, so they
                    ' never reach the stored value.
                    msqlstr = msqlstr + "'" & SqlStr(Trim(Replace(CStr(DataGridView1.Rows(curLoopCount).Cells("refno").Value), "'", ""))) & "',"
                End If

                If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("remarks").Value) Then
                    msqlstr = msqlstr + "'',"
                Else
                    msqlstr = msqlstr + "'" & SqlStr(Trim(Replace(CStr(DataGridView1.Rows(curLoopCount).Cells("remarks").Value), "'", ""))) & "',"
                End If


                ' acctcorr is always written empty.
                msqlstr = msqlstr + "'',"

                If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("projcode").Value) Then
                    msqlstr = msqlstr + "0,"
                Else
                    msqlstr = msqlstr + "" & Val(DataGridView1.Rows(curLoopCount).Cells("projcode").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(curLoopCount).Cells("projdesc").Value) Then
                    msqlstr = msqlstr + "'',"
                Else
                    msqlstr = msqlstr + "'" & SqlStr(Trim(Replace(CStr(DataGridView1.Rows(curLoopCount).Cells("projdesc").Value), "'", ""))) & "',"
                End If

                ' amount holds the absolute net value. The direction is carried by drcrtype and
                ' drcrsign ('D' with 1, 'C' with -1).
                msqlstr = msqlstr + "" & Math.Abs(curbal) & ","

                If curbal >= 0 Then
                    msqlstr = msqlstr + "'D',1,"
                    msqlstr = msqlstr + "" & Math.Abs(curbal) & ",0,"
                Else
                    msqlstr = msqlstr + "'C',-1,"
                    msqlstr = msqlstr + "" & 0 & "," & Math.Abs(curbal) & ","
                End If

                msqlstr = msqlstr + "0);"
            End If
skipit:
        Next

        ' Every earlier failure has already exited, so this holds unless the flag update produced
        ' no message.
        If Len(Trim(mErrMessage)) <= 0 Then


            If Len(msqlstr) > 0 Then
                Dim msqlstrx As String
                msqlstrx = ""
                msqlstrx = exec_sql(dsnCompType, dsnCompStr, msqlstr)

                ' If the batch fails, the flags are set back to 0 so the voucher keeps its
                ' previous lines, and the error is shown together with the batch text.
                If Len(Trim(msqlstrx)) > 0 Then
                    mQuery = "update gltran set iscancel=0 "
                    mQuery = mQuery + "Where vochtype='" & SqlStr(vochtype.Text) & "' and vochno='" & SqlStr(vochno.Text) & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) > 0 Then
                        MsgBox(mQuery & " - " & mErrMessage)
                        Exit Sub
                    End If

                    MsgBox(msqlstrx & " - " & msqlstr)

                    Exit Sub
                End If
            End If
        End If


        If Len(Trim(mErrMessage)) <= 0 Then

            ' This runs only after the new lines were inserted, and deletes the lines flagged
            ' earlier.
            mQuery = "Delete From gltran Where iscancel=1 "
            mQuery = mQuery & "and vochtype='" & SqlStr(vochtype.Text) & "' and vochno='" & SqlStr(vochno.Text) & "' "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)

            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mQuery & " - " & mErrMessage)
                Exit Sub
            End If


        End If


        ' The pending flag is cleared before the upload, so a failed upload is not tried again on
        ' the next save.
        If mSaveDoc = True Then

            mSaveDoc = False

            Me.Cursor = Cursors.WaitCursor
            Dim cdescdtls As String

            ' The upload happens only if the named file is in the local documents folder. It is
            ' stored remotely as vochtype_vochno_docname.
            If File.Exists(sStartupPath & "\documents\" & Trim(docname.Text)) = True Then


                cdescdtls = Trim(vochtype.Text) & "_" & Trim(vochno.Text) & "_" & Trim(docname.Text)


                sErrMessage = UploadFile(sStartupPath & "\documents\" & Trim(docname.Text), _
                                         MFTP_HostName_Docs & "/" & cdescdtls, _
                                         MFTP_UserName_Docs, _
                                         MFTP_Password_Docs)

                Me.Cursor = Cursors.Default

                If Len(Trim(sErrMessage)) <= 0 Then

                    MsgBox("Backup File [" & sStartupPath & "\documents\" & Trim(docname.Text) & "] successfully uploaded to ftp.......")

                Else
                    MsgBox(sErrMessage)
                End If
            End If
            ' This also restores the cursor when the file was not found and no upload ran.
            Me.Cursor = Cursors.Default
        End If

        ' On success, Find_Now and RefrForm reload the saved voucher. mCurrDate carries the
        ' voucher date forward.
        If Len(Trim(mErrMessage)) > 0 Then
            misErrors = misErrors + 1
            txtMessage.Text = mErrMessage
            MsgBox("Saving Failed ...... " & Trim(mErrMessage))
        Else
            Call Find_Now()

            mCorrCode = ""
            mCurrDate = vochdate.Value

            AddMode = Nothing
            CurRec = vbNull

            Call RefrForm()
            Call ActiForm()
        End If
    End Sub




    ''' <summary>
    ''' This discards unsaved edits by clearing the current record and mode and reloading through
    ''' InitReco.
    ''' </summary>
    Private Sub cmdrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRev.Click
        CurRec = Nothing
        AddMode = Nothing
        Call InitReco()
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TabControl1.SelectedTab = TabPage1

        Dim mcurcode As String = ""
        ' HelpShow returns the chosen voucher number, and an empty result means nothing was
        ' picked.
        mcurcode = HelpShow("vochno", Me.Name, vochtype.Text, "vochno", 0, "")

        If Len(Trim(mcurcode)) <> 0 Then
            vochno.Text = mcurcode

            AddMode = Nothing
            Call InitReco()
        End If
    End Sub

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        TabControl1.SelectedTab = TabPage1

        Dim rsfind As DataTable

        Dim retcode As String
        retcode = ""

        ' Previous means the largest number of the same type that sorts before the current one.
        ' Numbers are zero-padded to eight digits, so text order matches numeric order.
        mQuery = "select max(vochno) as vochno From glmast Where vochtype='" & SqlStr(vochtype.Text) & "' and vochno<'" & SqlStr(vochno.Text) & "' "

        ' A non-zero sReportLimitDays restricts browsing to vouchers dated within that many days
        ' of today.
        If sReportLimitDays <> 0 Then
            Dim dtmp As DateTime
            dtmp = Now()
            dtmp = dtmp.AddDays(-1 * sReportLimitDays)
            mQuery = mQuery + "and vochdate>='" & Format(dtmp, sDtQuery) & "' "
        End If

        rsfind = getdata(dsnCompType, dsnCompStr, mQuery)

        If rsfind.Rows.Count <= 0 Then
            Exit Sub
        End If

        ' MAX returns NULL when there is no earlier voucher, so the method exits and the form
        ' stays as it is.
        retcode = IIf(IsDBNull(rsfind.Rows(0)("vochno")), "", rsfind.Rows(0)("vochno"))

        If Len(Trim(retcode)) = 0 Then
            Exit Sub
        End If


        vochno.Text = retcode

        AddMode = Nothing
        Call InitReco()
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        TabControl1.SelectedTab = TabPage1

        Dim rsfind As DataTable

        Dim retcode As String
        retcode = ""


        ' This mirrors cmdPrev and picks the smallest number that sorts after the current one.
        mQuery = "select min(vochno) as vochno From glmast Where vochtype='" & SqlStr(vochtype.Text) & "' and vochno>'" & SqlStr(vochno.Text) & "' "

        If sReportLimitDays <> 0 Then
            Dim dtmp As DateTime
            dtmp = Now()
            dtmp = dtmp.AddDays(-1 * sReportLimitDays)
            mQuery = mQuery + "and vochdate>='" & Format(dtmp, sDtQuery) & "' "
        End If

        rsfind = getdata(dsnCompType, dsnCompStr, mQuery)

        If rsfind.Rows.Count <= 0 Then
            Exit Sub
        End If

        retcode = IIf(IsDBNull(rsfind.Rows(0)("vochno")), "", rsfind.Rows(0)("vochno"))

        If Len(Trim(retcode)) = 0 Then
            Exit Sub
        End If


        vochno.Text = retcode

        AddMode = Nothing
        Call InitReco()
    End Sub


    Private Sub BAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAdd.Click
        ' Any error from adding the row is ignored, and the grid still gets focus.
        On Error Resume Next
        With Me.DataGridView1
            ' The first cell of the new row gets the next line number, one more than the current
            ' row count, not counting the grid's new-row line.
            Call .Rows.Add(New Object() {.Rows.Count + IIf(.AllowUserToAddRows, 0, 1)})
        End With
        On Error GoTo 0

        DataGridView1.Focus()
    End Sub


    Private Sub BDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BDel.Click

        On Error Resume Next
        ' The grid's blank new-row line cannot be removed, so it is left alone. Totals are
        ' refreshed in either case.
        If Not DataGridView1.CurrentRow.IsNewRow Then
            DataGridView1.Rows.Remove(DataGridView1.CurrentRow)

        End If
        On Error GoTo 0

        Call RefrTotal()

    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string. EscapeString then escapes quotes and
    ''' other special characters so the value can sit inside a quoted SQL literal.
    ''' </summary>
    Private Function SqlStr(ByVal value As Object) As String
        Return MySqlHelper.EscapeString(Convert.ToString(value))
    End Function


End Class
