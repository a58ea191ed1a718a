' Runs a voucher entry form over the glmast header table, moving it between browse mode and
' add/edit mode. AddMode and CurRec hold that state: AddMode Empty means browsing and Null means
' adding or editing; CurRec Null means a saved voucher is loaded and Empty means none is. Each
' mode change resets these flags and then calls InitReco, which looks up the record, then
' RefrForm, which fills the header fields, then ActiForm, which sets which controls can be edited
' and, through ButtRefr, which buttons are enabled. Cancelling a voucher marks it cancelled in
' glmast and gltran rather than removing its rows.
Imports MySql.Data.MySqlClient
Imports System.IO

Partial Public Class VoucherUpdateForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' The key comes from WParam, which carries only the key code, so Enter held with Shift or
        ' Ctrl matches here too.
        Dim keyPressed = CType(msg.WParam.ToInt32, Keys)
        If keyPressed = Keys.Enter Then
            ' Type names are compared exactly, in upper case, so a control derived from one of
            ' these types keeps the normal Enter behaviour.
            Select Case ActiveControl.GetType.Name.ToUpper
                Case "NumericUpDown".ToUpper
                    ' Turns Enter into Tab so data entry moves to the next field, and returning
                    ' True stops the form from handling Enter itself.
                    System.Windows.Forms.SendKeys.Send("{tab}")
                    Return True
                Case "TextBox".ToUpper
                    System.Windows.Forms.SendKeys.Send("{tab}")
                    Return True
                Case "RadioButton".ToUpper
                    System.Windows.Forms.SendKeys.Send("{tab}")
                    Return True
                Case "DateTimePicker".ToUpper
                    System.Windows.Forms.SendKeys.Send("{tab}")
                    Return True
                Case "ComboBox".ToUpper
                    System.Windows.Forms.SendKeys.Send("{tab}")
                    Return True
                Case "Checkbox".ToUpper
                    System.Windows.Forms.SendKeys.Send("{tab}")
                    Return True
                Case "TabControl".ToUpper
                    System.Windows.Forms.SendKeys.Send("{tab}")
                    Return True
                Case "Splitcontainer".ToUpper
                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function
    Private Sub VoucherUpdateForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mVers As String
        Dim mfilename As String

        mVers = ""
        ' The version is read from a DLL in sComponentPath named after this assembly; if that file
        ' is not there, the title shows "Ver. " with nothing after it.
        mfilename = Me.GetType.Assembly.GetName.Name
        mfilename = mfilename + ".dll"

        If System.IO.File.Exists(sComponentPath & "\" & mfilename) Then
            mVers = FileVersionInfo.GetVersionInfo(sComponentPath & "\" & mfilename).FileVersion
        End If
        Me.Text = sMenudesc + " @ " + sCompName & " (" & sUserId & ") " & "Ver. " & mVers
        ' sAccess holds one flag character for each right, in the order add, edit, delete, print;
        ' for example "1101" allows add, edit and print but not delete. A string that is too short
        ' gives an empty Mid result, so that right is off.
        AlowAdd = Mid(sAccess, 1, 1) = "1"
        AlowEdt = Mid(sAccess, 2, 1) = "1"
        AlowDel = Mid(sAccess, 3, 1) = "1"
        AlowPrnt = Mid(sAccess, 4, 1) = "1"
        ActiInit = VariantType.Empty
        CurRec = VariantType.Empty

        ' Begins in browse mode with no record loaded, so the first InitReco does a database
        ' lookup.
        AddMode = VariantType.Empty
        vochtype.Text = sFormpara

        mCurrDate = Now
        Me.KeyPreview = True
        vochdate.Value = Now
        Find_Now()
        SetupGridView()
        ' RefrRows fills in the highest voucher number of this type, so the form opens on the
        ' latest voucher.
        RefrRows()
        InitReco()
        TabControl1.SelectedTab = TabPage1
        linkvochno.Text = sLinkDoc
        ' A non-blank linked document number replaces that voucher; AddMode is set back to Empty
        ' so that InitReco looks this number up.
        If Len(Trim(linkvochno.Text)) <> 0 Then
            TabControl1.SelectedTab = TabPage1
            vochno.Text = linkvochno.Text
            AddMode = VariantType.Empty
            InitReco()
        End If

    End Sub
    Private Sub RefrRows()
        vochno.Text = ""
        ' Only row 0 is read; with no rows or a NULL maximum, vochno stays blank and the later
        ' lookup finds nothing.
        mQuery = "Select max(vochno) as MaxCode From glmast where vochtype='" + MySqlHelper.EscapeString(vochtype.Text) + "' "
        Dim oDt As DataTable
        oDt = getdata(dsnCompType, dsnCompStr, mQuery)
        If Not oDt.Rows.Count < 1 Then
            If Not IsDBNull(oDt.Rows(0)("MaxCode")) Then
                vochno.Text = oDt.Rows(0)("MaxCode")

            End If
        End If
    End Sub
    Private Sub InitReco()
        ' The lookup runs only in browse mode; in add mode cmdNew has already set CurRec to Empty,
        ' so the form clears to a new voucher.
        If AddMode = VariantType.Empty Then
            CurRec = VariantType.Empty
            AddMode = VariantType.Empty
            mQuery = "select a.* "
            mQuery += "from glmast a "

            mQuery += "where a.vochtype='" & MySqlHelper.EscapeString(Trim(vochtype.Text)) & "' and a.vochno='" & MySqlHelper.EscapeString(Trim(vochno.Text)) & "' "
            mQuery += "order by a.vochtype,a.vochno "
            Dim oDt As DataTable
            oDt = getdata(dsnCompType, dsnCompStr, mQuery)
            If oDt.Rows.Count >= 1 Then
                ' CurRec Null marks that a matching voucher exists; RefrForm and ButtRefr rely on
                ' this to load its fields and enable record buttons.
                CurRec = VariantType.Null
            End If
        End If
        RefrForm()
        Call ActiForm()
    End Sub

    Private Sub RefrForm()
        Dim oDt As DataTable
        ' Header fields are reset and reloaded in browse mode and for a new voucher; while an
        ' existing voucher is being edited they are left as the user typed them, and only the grid
        ' and totals are refreshed below.
        If AddMode = VariantType.Empty Or (AddMode = VariantType.Null And CurRec = VariantType.Empty) Then
            isCancel.Visible = False
            islocked.Visible = False
            mErrMessage = ""
            DiffAmnt.Text = 0
            Tdramount.Text = 0
            Tcramount.Text = 0
            docname.Text = ""
            entruser.Text = ""
            entrdttm.Text = ""
            updtuser.Text = ""
            updtdttm.Text = ""
            cancuser.Text = ""
            cancdttm.Text = ""
            ' CurRec is Empty when there is no record. In add mode that means a new voucher,
            ' which shows a placeholder number until it is saved.
            If CurRec <= VariantType.Empty Then
                If AddMode = VariantType.Null Then
                    vochno.Text = "**NEW**"
                    vochdate.Value = Now
                End If
            Else
                mQuery = "select a.* "
                mQuery += "from glmast a "
                mQuery += "where a.vochtype='" & MySqlHelper.EscapeString(Trim(vochtype.Text)) & "' and a.vochno='" & MySqlHelper.EscapeString(Trim(vochno.Text)) & "' "
                mQuery += "order by a.brancode,a.vochtype,a.vochno "
                oDt = getdata(dsnCompType, dsnCompStr, mQuery)
                If oDt.Rows.Count >= 1 Then
                    If IsDBNull(oDt.Rows(0)("isCancel")) Then
                        isCancel.Visible = False
                    Else
                        ' A positive value shows the cancelled marker; ButtRefr later reads its
                        ' visibility to block edit, delete and preview.
                        If oDt.Rows(0)("isCancel") <= 0 Then
                            isCancel.Visible = False
                        Else
                            isCancel.Visible = True
                        End If
                    End If
                    If IsDBNull(oDt.Rows(0)("islocked")) Then
                        islocked.Visible = False
                    Else
                        If oDt.Rows(0)("islocked") <= 0 Then
                            islocked.Visible = False
                        Else
                            islocked.Visible = True
                        End If
                    End If
                    ' IIf evaluates both branches, but the false branch only reads the DBNull
                    ' object, so a NULL column gives an empty string and does not raise an error.
                    entruser.Text = IIf(IsDBNull(oDt.Rows(0)("entruser")), "", oDt.Rows(0)("entruser"))
                    entrdttm.Text = IIf(IsDBNull(oDt.Rows(0)("entrdttm")), "", oDt.Rows(0)("entrdttm"))
                    updtuser.Text = IIf(IsDBNull(oDt.Rows(0)("updtuser")), "", oDt.Rows(0)("updtuser"))
                    updtdttm.Text = IIf(IsDBNull(oDt.Rows(0)("updtdttm")), "", oDt.Rows(0)("updtdttm"))
                    cancuser.Text = IIf(IsDBNull(oDt.Rows(0)("cancuser")), "", oDt.Rows(0)("cancuser"))
                    cancdttm.Text = IIf(IsDBNull(oDt.Rows(0)("cancdttm")), "", oDt.Rows(0)("cancdttm"))

                    vochdate.Value = oDt.Rows(0)("vochdate")

                    If IsDBNull(oDt.Rows(0)("docname")) Then
                        docname.Text = ""
                    Else
                        If Len(Trim(oDt.Rows(0)("docname"))) <= 0 Then
                            docname.Text = ""
                        Else
                            docname.Text = Trim(oDt.Rows(0)("docname"))
                        End If
                    End If
                End If
            End If
        End If
        ' Runs in every mode so the detail grid and totals always match the voucher number and
        ' mode that are current.
        PopDataGridView()
        RefrTotal()
    End Sub
    Private Sub ActiForm()
        TabControl1.SelectedTab = TabPage1
        ' The date can be changed only while adding or editing and only when sEdtdateAlow is 1 or
        ' more.
        If AddMode >= VariantType.Null And sEdtdateAlow >= 1 Then
            vochdate.Enabled = True
        Else
            vochdate.Enabled = False
        End If
        DataGridView1.ReadOnly = AddMode < VariantType.Null
        ShowRemarks.Visible = False
        BAdd.Enabled = AddMode >= VariantType.Null
        BDel.Enabled = AddMode >= VariantType.Null
        docname.ReadOnly = True
        PickFile.Enabled = AddMode >= VariantType.Null
        cmdClear.Enabled = AddMode >= VariantType.Null
        ' View is available only in browse mode, the reverse of the edit controls above.
        cmdView.Enabled = AddMode <= VariantType.Empty

        ' The grid's new-row line is shown only while adding or editing, matching its ReadOnly
        ' setting above.
        If AddMode <= VariantType.Empty Then
            DataGridView1.AllowUserToAddRows = False
        Else
            DataGridView1.AllowUserToAddRows = True
        End If
        ButtRefr()
        If AddMode = VariantType.Empty Then
            Panel1.BackColor = Color.LightGray
        Else
            Panel1.BackColor = Color.Transparent
            If vochdate.Enabled Then
                vochdate.Focus()
            End If
        End If
    End Sub

    Private Sub ButtRefr()
        ' Everything except Exit starts disabled, so only the rules below turn buttons on.
        cmdNew.Enabled = False
        cmdEdt.Enabled = False
        cmdDel.Enabled = False
        cmdSav.Enabled = False
        cmdRev.Enabled = False
        cmdExt.Enabled = True
        cmdPrvw.Enabled = False
        cmdPrev.Enabled = False
        cmdNext.Enabled = False
        cmdCopy.Enabled = False
        If AddMode = VariantType.Empty Then
            cmdNew.Enabled = AlowAdd
            ' Edit and delete need the right, a loaded voucher and neither the cancelled nor the
            ' locked marker. Preview allows locked vouchers but not cancelled ones, and Copy needs
            ' only a loaded voucher.
            cmdEdt.Enabled = (AlowEdt And CurRec > VariantType.Empty And Not isCancel.Visible And Not islocked.Visible)
            cmdDel.Enabled = (AlowDel And CurRec > VariantType.Empty And Not isCancel.Visible And Not islocked.Visible)
            cmdPrvw.Enabled = (AlowPrnt And CurRec > VariantType.Empty And Not isCancel.Visible)
            cmdCopy.Enabled = (CurRec > VariantType.Empty)

            cmdSav.Enabled = False
            cmdRev.Enabled = False
            cmdExt.Enabled = True
            cmdPrev.Enabled = True
            cmdNext.Enabled = True
        Else
            ' While adding or editing, only Save, Revert and Exit are usable, so the mode can be
            ' left only through those.
            cmdSav.Enabled = True
            cmdRev.Enabled = True
        End If
    End Sub
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        TabControl1.SelectedTab = TabPage1
        ' In add or edit mode the click does nothing, so an unsaved entry is never dropped by New.
        If AddMode = VariantType.Empty Then
            AddMode = VariantType.Null
            CurRec = VariantType.Empty
            InitReco()
        Else

        End If

    End Sub

    Private Sub cmdEdt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdt.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = VariantType.Empty Then
            ' The loaded voucher stays current (CurRec Null) and no reload happens, so the fields
            ' on screen become editable as they are.
            AddMode = VariantType.Null
        End If
        ActiForm()
    End Sub
    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        TabControl1.SelectedTab = TabPage1
        Dim ans As Object
        If AddMode = VariantType.Empty Then
            Dim chkPostdate As String
            Dim tmpDate As String
            misErrors = VariantType.Empty
            ' The yyyyMMdd text is compared with max(postdate) as strings, which orders correctly
            ' only when postdate is stored in the same form; a voucher dated on or before the last
            ' posting date is refused.
            tmpDate = Format(vochdate.Value, "yyyyMMdd")
            chkPostdate = ""
            chkPostdate = getitem(dsnCompType, dsnCompStr, "select max(postdate) as postdate from adposting ")
            If IsDBNull(chkPostdate) Then

            Else
                If Len(Trim(chkPostdate)) <= 0 Then

                Else
                    If tmpDate <= Trim(chkPostdate) Then
                        MsgBox("Cannot delete transactions in Posted Period", MsgBoxStyle.OkOnly, "WARNING")
                        misErrors = misErrors + 1
                    End If
                End If
            End If
            If misErrors > 0 Then
                Exit Sub
            End If
            ans = MsgBox("Are You Sure, Delete this document ?", MsgBoxStyle.YesNo, "Question")
            If ans = vbYes Then
                misErrors = VariantType.Empty
                mErrMessage = ""

                ' Cancelling sets iscancel with the user and time and keeps the rows, so the
                ' voucher stays viewable with its cancelled marker.
                mQuery = "Update glmast set "
                mQuery += "iscancel=1,"
                mQuery += "cancuser='" + MySqlHelper.EscapeString(sUserId & "") + "',"
                mQuery += "cancdttm='" + Format(Now, "yyyy-MM-dd HH:mm") + "' "
                mQuery += "Where vochtype='" + MySqlHelper.EscapeString(vochtype.Text) + "' and vochno='" + MySqlHelper.EscapeString(vochno.Text) + "' "

                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                ' exec_sql returns an error message, blank on success; the gltran lines are
                ' cancelled only after the header update succeeds.
                If Not Len(Trim(mErrMessage)) > 0 Then
                    mQuery = "update gltran set iscancel=1 Where vochtype='" + MySqlHelper.EscapeString(vochtype.Text) + "' and vochno='" + MySqlHelper.EscapeString(vochno.Text) + "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If
                If Len(Trim(mErrMessage)) > 0 Then
                    misErrors = misErrors + 1
                    txtMessage.Text = mErrMessage
                    MsgBox("Cancellation Failed ...... " + Trim(mErrMessage))
                    Exit Sub
                End If
                MsgBox("Document Cancelled Seccessfully!")
                ' With vochno cleared, InitReco finds no record and the form returns to an empty
                ' browse state.
                vochno.Text = ""
                AddMode = VariantType.Empty
                CurRec = VariantType.Empty
                InitReco()
            End If
        End If
    End Sub

End Class
