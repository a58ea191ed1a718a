Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports MySql.Data.MySqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Joins the form as the host does: the session globals, then the form shown on a UI thread of
''' its own, against the MariaDB that scripts/services.sh starts. Modal windows the form opens are
''' answered by the test through Answer.
''' </summary>
Public Module TestSession

    Public Const ConnStr As String = "server=127.0.0.1;port=3317;database=glvoucher;user id=glvoucher;password=glvoucher;SslMode=None"
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly TestDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)

    ''' <summary>The schema and sample data afresh, the sample session, and any extra SQL.</summary>
    Public Sub StartSession(ParamArray extraSql() As String)
        Using conn As New MySqlConnection(ConnStr)
            conn.Open()
            For Each script In {"schema.sql", "sample.sql"}
                Call New MySqlScript(conn, File.ReadAllText(Path.Combine(TestDir, "db", script))).Execute()
            Next
            For Each statement In extraSql
                Call New MySqlCommand(statement, conn).ExecuteNonQuery()
            Next
        End Using
        dsnCompStr = ConnStr
        sUserId = "TESTER" : sAccess = "1111" : sFormpara = "JV" : sLinkDoc = ""
        sCompName = "Sample Trading Co." : sMenudesc = "Inter-Branch Journal Voucher"
        sEdtdateAlow = 1 : sReportLimitDays = 0 : sDtQuery = "yyyy-MM-dd"
        sComponentPath = TestDir : sStartupPath = TestDir
        MFTP_HostName_Docs = "ftp://127.0.0.1:2121" : MFTP_UserName_Docs = "glvoucher" : MFTP_Password_Docs = "glvoucher"
        MWeb_URL_Docs = "http://127.0.0.1:8021/"
        Messages.Clear()
    End Sub

    Public Function Rows(ByVal sql As String) As DataTable
        Return getdata(dsnCompType, ConnStr, sql)
    End Function

    ''' <summary>Opens the form, runs the test on its UI thread and closes it.</summary>
    Public Sub WithForm(ByVal test As Action(Of VoucherUpdateForm))
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Try
                                     Using form As New VoucherUpdateForm
                                         form.Show()
                                         Application.DoEvents()
                                         test(form)
                                     End Using
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Runs the action; each modal window it opens is handed, in turn, to the next reply. A
    ''' window no reply is left for is cancelled and fails the test.
    ''' </summary>
    Public Sub Answer(ByVal action As Action, ByVal ParamArray replies() As Action(Of Form))
        Dim pending As New Queue(Of Action(Of Form))(replies)
        Dim seen As New List(Of Form)
        Dim unexpected As String = Nothing
        Dim failure As Exception = Nothing
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each window In Application.OpenForms.Cast(Of Form)().ToList()
                                       If window.Modal AndAlso window.Visible AndAlso Not seen.Contains(window) Then
                                           seen.Add(window)
                                           If pending.Count = 0 Then
                                               unexpected = If(MessageText(window), window.Text)
                                               window.DialogResult = DialogResult.Cancel
                                           Else
                                               Try
                                                   pending.Dequeue()(window)
                                               Catch ex As Exception
                                                   failure = ex
                                                   window.DialogResult = DialogResult.Cancel
                                               End Try
                                           End If
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            timer.Stop()
        End Try
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.True(unexpected Is Nothing, "unexpected window: " & unexpected)
        Assert.True(pending.Count = 0, "a window the test answers did not open")
    End Sub

    ''' <summary>A reply that notes the message box's text in Messages and presses the button.</summary>
    Public Function Press(ByVal button As DialogResult) As Action(Of Form)
        Return Sub(window)
                   Messages.Add(MessageText(window))
                   window.DialogResult = button
               End Sub
    End Function

    Private Function MessageText(ByVal window As Form) As String
        Dim field = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(window)))
    End Function

    ''' <summary>
    ''' Runs the message loop for a while, as the application's own loop does, so that keys are
    ''' pre-processed (Mono's DoEvents leaves out ProcessCmdKey). Mono ends a loop of a thread
    ''' other than the first by a quit message to the form's window, and then disposes the form:
    ''' read returns what the test needs of it before that.
    ''' </summary>
    Public Function RunMessageLoop(Of T)(ByVal form As Form, ByVal read As Func(Of T)) As T
        Dim result As T
        Dim xplat = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
        Dim postMessage = xplat.GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).First(Function(m) m.Name = "PostMessage")
        Dim quit = [Enum].ToObject(postMessage.GetParameters()(1).ParameterType, &H12)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   result = read()
                                   postMessage.Invoke(Nothing, {form.Handle, quit, IntPtr.Zero, IntPtr.Zero})
                               End Sub
        timer.Start()
        Application.Run(New ApplicationContext)
        Return result
    End Function

    ''' <summary>Raises a control's protected event, as a mouse would.</summary>
    Public Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal args As EventArgs)
        control.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(control, {args})
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a cell of the lines grid.</summary>
    Public Sub ClickCell(ByVal form As VoucherUpdateForm, ByVal row As Integer, ByVal column As String)
        With form.DataGridView1
            .CurrentCell = .Rows(row).Cells(column)
            Raise(form.DataGridView1, "OnCellClick", New DataGridViewCellEventArgs(.Columns(column).Index, row))
        End With
    End Sub

    ''' <summary>Types a value into a cell of the lines grid and leaves it.</summary>
    Public Sub TypeCell(ByVal form As VoucherUpdateForm, ByVal row As Integer, ByVal column As String, ByVal text As String)
        With form.DataGridView1
            .CurrentCell = .Rows(row).Cells(column)
            .BeginEdit(True)
            .EditingControl.Text = text
            .EndEdit()
        End With
        Application.DoEvents()
    End Sub

    ''' <summary>Adds a line with the Add button and types its branch, account and amounts.</summary>
    Public Sub AddLine(ByVal form As VoucherUpdateForm, ByVal branch As String, ByVal account As String, ByVal debit As String, ByVal credit As String)
        form.BAdd.PerformClick()
        Dim row As Integer = form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Last(Function(r) Not r.IsNewRow).Index
        TypeCell(form, row, "brancode", branch)
        TypeCell(form, row, "acctcode", account)
        TypeCell(form, row, "dramount", debit)
        TypeCell(form, row, "cramount", credit)
    End Sub

End Module
