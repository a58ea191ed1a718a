' Backs the voucher edit form with several features. It totals the debit and credit columns of the
' voucher line grid. Its search tab queries ledger lines for the current voucher type and loads
' the voucher picked there. It attaches and opens a supporting document, copies a shown voucher
' into a new one, and renders the voucher as an HTML page for preview. The search grid's
' double-click sets vochno and puts AddMode in view mode before switching tabs, so the tab-change
' handler refreshes the buttons in that mode. The HTML totals row reads the Tdramount and
' Tcramount text boxes, so it matches the grid only after RefrTotal has run.
Imports System.IO
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.DataView

Partial Public Class VoucherUpdateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the debit, credit and difference totals from every grid row, using the three text
    ''' boxes as running accumulators. For example, debits "1,250.50" and "300" with a credit of
    ''' "1,550.50" give 1,550.50 on each side and a difference of 0.00.
    ''' </summary>
    Private Sub RefrTotal()
        ' Any statement that raises an error is skipped and the loop goes on, so a bad cell leaves
        ' that step's total unchanged instead of stopping the refresh.
        On Error Resume Next
        ' All three boxes are reset to zero so each call sums from scratch and repeated calls do
        ' not add onto old totals.
        DiffAmnt.Text = 0
        Tdramount.Text = 0
        Tcramount.Text = 0
        For ctr As Integer = 0 To DataGridView1.Rows.Count - 1
            ' DBNull cells add nothing to the total.
            If IsDBNull(DataGridView1.Rows(ctr).Cells("dramount").Value) Then
            Else
                ' Val stops reading at the first character it does not know, and a comma is one.
                ' So "1,250.50" would count as 1, while with the commas stripped it counts as
                ' 1250.5.
                Tdramount.Text = Val(Tdramount.Text) + Val(Replace(DataGridView1.Rows(ctr).Cells("dramount").Value, ",", ""))
            End If

            If IsDBNull(DataGridView1.Rows(ctr).Cells("cramount").Value) Then
            Else
                Tcramount.Text = Val(Tcramount.Text) + Val(Replace(DataGridView1.Rows(ctr).Cells("cramount").Value, ",", ""))
            End If
        Next
        ' The difference is taken while both boxes still hold plain numbers, before the formatting
        ' below adds group commas. A positive value means debits exceed credits.
        DiffAmnt.Text = Val(Tdramount.Text) - Val(Tcramount.Text)
        ' Formatting comes last and is for display only. The next call resets the boxes before
        ' reading them again.
        Tdramount.Text = Format(Val(Tdramount.Text), "#,##0.00")
        Tcramount.Text = Format(Val(Tcramount.Text), "#,##0.00")
        DiffAmnt.Text = Format(Val(DiffAmnt.Text), "#,##0.00")
        On Error GoTo 0
    End Sub


    ''' <summary>
    ''' Writes the trimmed remarks text into the REMARKS cell of the grid's current row, hides the
    ''' remarks panel and returns focus to the grid. It expects a current row to exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles Button1.Click

        ShowRemarks.Visible = False
        DataGridView1.CurrentRow.Cells("REMARKS").Value = Trim(remarks.Text)
        DataGridView1.Focus()
    End Sub


    ''' <summary>
    ''' Styles the search grid and rebuilds its query from the voucher type and the two optional
    ''' filter boxes. It loads the rows through DBFunctions.getdata, binds them and then sizes and
    ''' labels the columns. It runs on every filter keystroke and whenever the search tab is
    ''' selected.
    ''' </summary>
    Private Sub Find_Now()
        ' The header style object is taken from the grid itself, so setting its properties changes
        ' the grid's headers directly.
        Dim estilodetalle As DataGridViewCellStyle = FindGrid.ColumnHeadersDefaultCellStyle
        estilodetalle.BackColor = Color.Navy
        estilodetalle.ForeColor = Color.White
        estilodetalle.Font = New Font(FindGrid.Font, FontStyle.Bold)
        estilodetalle.Alignment = DataGridViewContentAlignment.MiddleCenter

        With FindGrid
            .ReadOnly = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True

        End With
        ' Left joins keep a ledger line even when its voucher header, account or project row is
        ' missing; those columns then come back null.
        mFindQuery = "select a.VochDate,a.VochType,a.VochNo,"
        mFindQuery &= "a.brancode,a.acctcode,c.acctdesc,a.refno,a.remarks,a.ProjCode,d.Projdesc,"
        mFindQuery &= "a.dramount as Debit,a.cramount as Credit "
        mFindQuery &= "from (((gltran a "
        mFindQuery &= "left join glmast b on b.vochtype=a.vochtype and b.vochno=a.vochno)  "
        mFindQuery &= "left join glaccts c on c.brancode=a.brancode and c.acctcode=a.acctcode) "
        mFindQuery &= "left join glprojects d on d.projcode=a.projcode) "
        ' Single quotes are doubled so typed text stays inside the SQL literal. For example,
        ' O'Neil becomes 'O''Neil'.
        mFindQuery &= "where a.vochtype='" & Replace(vochtype.Text, "'", "''") & "' "
        ' A blank filter adds no condition. Non-blank text matches anywhere in the description, so
        ' "cash" matches "Petty Cash".
        If Len(Trim(FindAcct.Text)) > 0 Then
            mFindQuery &= "and c.acctdesc like '%" & Replace(Trim(FindAcct.Text), "'", "''") & "%' "
        End If

        If Len(Trim(findvoch.Text)) > 0 Then
            mFindQuery &= "and a.vochno like '%" & Replace(Trim(findvoch.Text), "'", "''") & "%' "
        End If
        ' Newest vouchers come first, and tranno keeps each voucher's lines in their entry order.
        mFindQuery &= "order by a.Vochdate desc,a.vochtype,a.vochno desc,a.tranno "

        dtFindHelpData = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mFindQuery)
        ' The grid builds its columns from the query's column names and aliases, so each name used
        ' in Columns(...) below must match the select list, including the Debit and Credit
        ' aliases.
        FindGrid.DataSource = dtFindHelpData.DefaultView
        With FindGrid
            .Columns("VochDate").Width = 75
            .Columns("VochDate").HeaderText = "Date"
            .Columns("VochType").Width = 50
            .Columns("VochType").HeaderText = "Type"
            .Columns("VochNo").Width = 75
            .Columns("VochNo").HeaderText = "Document#"
            .Columns("brancode").Width = 80
            .Columns("brancode").HeaderText = "Branch"
            .Columns("acctcode").Width = 80
            .Columns("acctcode").HeaderText = "Acct-Code"
            .Columns("acctdesc").Width = 200
            .Columns("acctdesc").HeaderText = "Acct-Description"
            .Columns("refno").Width = 75
            .Columns("refno").HeaderText = "Ref"
            .Columns("remarks").Width = 200
            .Columns("remarks").HeaderText = "Remarks"
            .Columns("ProjCode").Width = 75
            .Columns("ProjCode").HeaderText = "ProjectId"
            ' The project code is fetched but hidden; users see only the project description.
            .Columns("ProjCode").Visible = False
            .Columns("Projdesc").Width = 75
            .Columns("Projdesc").HeaderText = "Project"
            .Columns("Debit").Width = 100
            .Columns("Debit").HeaderText = "Debit"
            .Columns("Credit").Width = 100
            .Columns("Credit").HeaderText = "Credit"

        End With
        ' The N2 format with _culture shows two decimals and group separators, so 1250.5 displays
        ' as 1,250.50 under a culture that groups with commas.
        With FindGrid.Columns("Debit")
            .ValueType = GetType(System.Double)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.FormatProvider = _culture
            .DefaultCellStyle.Format = "N2"
        End With
        With FindGrid.Columns("Credit")
            .ValueType = GetType(System.Double)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.FormatProvider = _culture
            .DefaultCellStyle.Format = "N2"
        End With
    End Sub
    Private Sub FindNow_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles FindNow.Click
        Find_Now()
    End Sub

    ''' <summary>
    ''' Loads the double-clicked voucher into the edit tab. Header clicks (RowIndex -1), an empty
    ''' grid and a blank voucher number are all ignored.
    ''' </summary>
    Private Sub FindGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellDoubleClick
        If FindGrid.Rows.Count <= 0 Then
        Else
            If e.RowIndex >= 0 Then
                Dim mVochNo As String = ""
                With FindGrid
                    mVochNo = .Rows(e.RowIndex).Cells("vochno").Value
                End With
                If Len(Trim(mVochNo)) = 0 Then

                Else
                    vochno.Text = mVochNo
                    ' Loading from the search grid always puts the form in view mode on the
                    ' existing voucher.
                    AddMode = VariantType.Empty
                    ' AddMode is set before the tab switch because changing tabs raises
                    ' SelectedIndexChanged, which calls ButtRefr. The buttons are then refreshed
                    ' for view mode before InitReco runs.
                    TabControl1.SelectedTab = TabPage1
                    InitReco()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every tab change refreshes the buttons. Entering the search tab reruns the query so its rows
    ''' follow the current voucher type and filters.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ButtRefr()
        If TabControl1.SelectedTab Is TabPage2 Then Find_Now()
    End Sub


    Private Sub TabControl1_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.TabIndexChanged
        ButtRefr()
        If TabControl1.SelectedTab Is TabPage2 Then Find_Now()
    End Sub

    ''' <summary>
    ''' Each keystroke in either filter box reruns the whole database query.
    ''' </summary>
    Private Sub FindAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindAcct.TextChanged
        Find_Now()
    End Sub

    Private Sub findvoch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findvoch.TextChanged
        Find_Now()
    End Sub


    Private Sub cmdPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefrPrnt(2)
    End Sub

    Private Sub cmdPrvw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrvw.Click
        RefrPrnt(1)
    End Sub

    ''' <summary>
    ''' Both print buttons take the same path: show the voucher tab, build the HTML from the form's
    ''' current values and show it in a modal browser window.
    ''' </summary>
    Private Sub RefrPrnt(ByVal destout As Integer)
        TabControl1.SelectedTab = TabPage1
        Me.Cursor = Cursors.Default
        Dim ShowRptFrm As ShowHTMLRpt
        Dim mHtmlstr As String = ""
        mHtmlstr = Me.ConvertToHtml()

        Me.Cursor = Cursors.Default
        ShowRptFrm = New ShowHTMLRpt()
        With ShowRptFrm
            ' DocumentText is set before ShowDialog so the page is loaded when the window opens.
            ' ShowDialog blocks until the user closes it, and Dispose then releases the window,
            ' since a form shown modally is not disposed when it closes.
            .WebBrowser1.DocumentText = mHtmlstr
            .ShowDialog()
            .Dispose()
        End With

    End Sub


    Private Sub cmdext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick a file and copies it into a documents folder under sStartupPath, keeping
    ''' its bare file name. It puts that name in docname for the voucher.
    ''' </summary>
    Private Sub PickFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PickFile.Click
        mSaveDoc = True
        Dim i As Integer
        Dim fll As String = ""
        Dim fln As String = ""
        ' From here until On Error GoTo 0, errors in setting up or showing the dialog are skipped.
        ' Errors in creating the folder or copying the file below are raised as usual.
        On Error Resume Next
        fll = ""

        Dim osds As OpenFileDialog
        osds = New OpenFileDialog()
        osds.InitialDirectory = Trim(fll)
        ' The dialog refuses a typed file name that does not exist, since the file is copied below.
        osds.CheckFileExists = True
        osds.CheckPathExists = True
        If Not osds.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        fll = osds.FileName
        On Error GoTo 0
        fln = ""
        If Len(Trim(fll)) = 0 Then

        Else
            ' The documents folder is created on first use.
            If Not My.Computer.FileSystem.DirectoryExists(sStartupPath & "\documents") Then
                My.Computer.FileSystem.CreateDirectory(sStartupPath & "\documents")
            End If
            ' Walks back from the end of the path to the last backslash or slash to get the bare file
            ' name. For example, "C:\scans\jv12.pdf" and "/scans/jv12.pdf" give "jv12.pdf".
            For i = Len(fll) To 1 Step -1
                If Mid(fll, i, 1) = "\" Or Mid(fll, i, 1) = "/" Then
                    Exit For
                End If
                fln = Mid(fll, i, 1) & fln
            Next
            docname.Text = fln
            ' The overwrite flag is True, so a new file replaces any earlier file of the same name
            ' in the folder.
            My.Computer.FileSystem.CopyFile(fll, sStartupPath & "\documents\" & fln, True)
        End If

        ' When the chosen path is blank, fln is still empty here and docname is cleared.
        docname.Text = fln
    End Sub

    ''' <summary>
    ''' Opens the attachment from MWeb_URL_Docs under the name type_number_file. For example, type
    ''' JV, number 12 and file scan.pdf give JV_12_scan.pdf. Process.Start hands the result to the
    ''' system's default handler, and a blank docname does nothing.
    ''' </summary>
    Private Sub cmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdView.Click
        If Len(Trim(docname.Text)) = 0 Then Exit Sub

        Dim mfpath As String
        Dim mwebpath As String
        mfpath = Trim(vochtype.Text) & "_" & Trim(vochno.Text) & "_" & Trim(docname.Text)
        mwebpath = MWeb_URL_Docs & mfpath
        Process.Start(mwebpath)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ' Clears only while adding or editing (AddMode Null), so a voucher in view keeps its
        ' attachment name.
        If AddMode >= VariantType.Null Then docname.Text = ""
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        TabControl1.SelectedTab = TabPage1
        ' The copy happens only from view mode. A second click while already in copy mode does not
        ' reset the number or date again. The grid lines stay as they are and become the new
        ' voucher's lines.
        If AddMode = VariantType.Empty Then
            vochno.Text = "**NEW**"
            ' CurRec is reset along with the number and date, so the copied lines are treated as a
            ' new voucher rather than the one they came from.
            CurRec = VariantType.Empty
            vochdate.Value = Now
            AddMode = VariantType.Null
        End If
        ' ActiForm runs on every click, whether or not the copy branch ran.
        ActiForm()
    End Sub

    ''' <summary>
    ''' Builds a complete HTML page for the preview window. It contains the company heading, a box
    ''' with the document number and a date box showing day, abbreviated month and four-digit year,
    ''' then one table row per grid line and a totals row. Signature lines for Accounts and Verified
    ''' By close the page.
    ''' </summary>
    Private Function ConvertToHtml() As String
        Dim stbhtml As StringBuilder = New StringBuilder

        stbhtml.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")

        stbhtml.Append("<head>")
        stbhtml.Append("<title>")
        stbhtml.Append("</title>")
        stbhtml.Append("<style>")
        stbhtml.Append("p.ex1 {")
        stbhtml.Append("padding-bottom: 25px;")
        stbhtml.Append("}")
        stbhtml.Append("</style>")
        stbhtml.Append("</head>")

        stbhtml.Append("<body>")

        stbhtml.Append("<br />")
        ' sCompName is inserted into the heading as it is.
        stbhtml.Append("<center><h1>" & sCompName & "</center></h1>")
        stbhtml.Append("<center><h3>Inter-Branch Journal Voucher</center></h3>")
        stbhtml.Append("</p>")
        stbhtml.Append("</p>")


        stbhtml.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        stbhtml.Append("<tr align='left' valign='top'>")
        stbhtml.Append("<td width='90px' align='left' valign='top'>Document :</td>")
        stbhtml.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append(vochtype.Text & " - " & vochno.Text)
        stbhtml.Append("</td>")

        stbhtml.Append("<td width='90px' align='right' valign='top'>Date :</td>")
        stbhtml.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append(Format(vochdate.Value, "dd-MMM-yyyy"))
        stbhtml.Append("</td>")

        stbhtml.Append("</tr>")

        stbhtml.Append("</table>")

        stbhtml.Append("</p>")
        stbhtml.Append("</p>")
        ' The header row has nine columns. Each data row and the totals row below must also emit
        ' nine cells, or the columns will shift.
        stbhtml.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
        stbhtml.Append("style='border: solid 1px Silver; font-size: x-small;'>")

        stbhtml.Append("<tr align='center' valign='top'>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("S.No.")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("Branch_Id")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("Branch")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("Account_Code")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("Account_Description")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("Reference")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("Remarks")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("Debit")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("<strong>")
        stbhtml.Append("Credit")
        stbhtml.Append("</strong>")
        stbhtml.Append("</td>")
        stbhtml.Append("</tr>")

        ' One table row per grid row. DBNull cells become a non-breaking space so the cell borders
        ' still draw. Text cells are HTML-encoded, so stored markup shows as text.
        For mrow As Integer = 0 To Me.DataGridView1.Rows.Count - 1
            stbhtml.Append("<tr align='left' valign='top'>")
            stbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            ' The line number and the two amounts are appended through their own ToString text,
            ' not the grid's display format. Amount cells may therefore look different from the
            ' formatted totals row.
            If IsDBNull(DataGridView1.Rows(mrow).Cells("tranno").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(DataGridView1.Rows(mrow).Cells("tranno").Value)
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            If IsDBNull(DataGridView1.Rows(mrow).Cells("brancode").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(DataGridView1.Rows(mrow).Cells("brancode").Value)
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            If IsDBNull(DataGridView1.Rows(mrow).Cells("brandesc").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(Net.WebUtility.HtmlEncode(Convert.ToString(DataGridView1.Rows(mrow).Cells("brandesc").Value)))
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            If IsDBNull(DataGridView1.Rows(mrow).Cells("acctcode").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(Net.WebUtility.HtmlEncode(Convert.ToString(DataGridView1.Rows(mrow).Cells("acctcode").Value)))
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            If IsDBNull(DataGridView1.Rows(mrow).Cells("acctdesc").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(Net.WebUtility.HtmlEncode(Convert.ToString(DataGridView1.Rows(mrow).Cells("acctdesc").Value)))
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            If IsDBNull(DataGridView1.Rows(mrow).Cells("refno").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(Net.WebUtility.HtmlEncode(Convert.ToString(DataGridView1.Rows(mrow).Cells("refno").Value)))
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            If IsDBNull(DataGridView1.Rows(mrow).Cells("remarks").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(Net.WebUtility.HtmlEncode(Convert.ToString(DataGridView1.Rows(mrow).Cells("remarks").Value)))
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            If IsDBNull(DataGridView1.Rows(mrow).Cells("dramount").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(DataGridView1.Rows(mrow).Cells("dramount").Value)
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            If IsDBNull(DataGridView1.Rows(mrow).Cells("cramount").Value) Then
                stbhtml.Append("&nbsp;")
            Else
                stbhtml.Append(DataGridView1.Rows(mrow).Cells("cramount").Value)
            End If
            stbhtml.Append("</td>")
            stbhtml.Append("</tr>")
        Next
        ' The totals row has six empty cells, the "Total :" label under Remarks and the two totals
        ' under Debit and Credit, which makes nine cells. Its figures are the text-box values as
        ' last set by RefrTotal, not a fresh sum of the rows above.
        stbhtml.Append("<tr align='left' valign='top'>")
        stbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append("Total : ")
        stbhtml.Append("</td>")
        stbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append(Tdramount.Text)
        stbhtml.Append("</td>")

        stbhtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stbhtml.Append(Tcramount.Text)
        stbhtml.Append("</td>")
        stbhtml.Append("</tr>")
        stbhtml.Append("</table>")

        stbhtml.Append("<br />")
        stbhtml.Append("<br />")
        stbhtml.Append("<br />")
        stbhtml.Append("<br />")

        ' Two ruled lines side by side with their captions on the row below give space for
        ' signatures.
        stbhtml.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size: small;'>")
        stbhtml.Append("<tr align='center' valign='top'>")
        stbhtml.Append("<td width='200px' align='left' valign='top' ><hr style='border: 1px solid black;'/></td>")
        stbhtml.Append("<td width='200px' align='right' valign='top' ><hr style='border: 1px solid black;'/></td>")
        stbhtml.Append("</tr>")

        stbhtml.Append("<tr align='center' valign='top'>")
        stbhtml.Append("<td width='200px' align='left' valign='top' >" & "Accounts" & "</td>")
        stbhtml.Append("<td width='200px' align='right' valign='top' >Verified By</td>")
        stbhtml.Append("</tr>")
        stbhtml.Append("</table>")

        stbhtml.Append("<br />")

        stbhtml.Append("<br />")
        stbhtml.Append("</body>")

        stbhtml.Append("</html>")

        Return stbhtml.ToString()
    End Function

End Class
