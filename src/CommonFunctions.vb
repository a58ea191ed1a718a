Imports System.IO
Imports System.Net
Imports MySql.Data.MySqlClient

''' <summary>
''' Helpers that the voucher form calls for its period check, code lookups and FTP uploads.
''' </summary>
Public Module CommonFunctions

    ''' <summary>
    ''' False for a date on or before the posted period, adposting's max(postdate) as yyyyMMdd
    ''' text. With nothing posted, every date passes.
    ''' </summary>
    Public Function ChckPerd(ByVal checkDate As Date) As Boolean
        ' getitem gives "" for no row or a NULL maximum, so after Trim a zero length means nothing
        ' has been posted yet.
        Dim postdate As String = Trim(getitem(dsnCompType, dsnCompStr, "select max(postdate) as postdate from adposting "))
        ' Both sides are fixed-width yyyyMMdd text, so comparing them as strings orders them as
        ' dates: a date equal to postdate gives False, and the day after gives True.
        Return Len(postdate) = 0 OrElse Format(checkDate, "yyyyMMdd") > postdate
    End Function

    ''' <summary>
    ''' The code lookup: a modal list of the codes and descriptions behind helpName. Returns the
    ''' returnField of the row picked by a double-click or Enter, or "" when closed without one.
    ''' </summary>
    Public Function HelpShow(ByVal helpName As String, ByVal formName As String, ByVal vochType As String, ByVal returnField As String, ByVal number As Double, ByVal condition As String) As String
        Dim data As DataTable
        ' Matching ignores case, and any name not listed here returns "" at once without opening a
        ' dialog.
        Select Case LCase(helpName)
            Case "acctcode"
                ' number is bound as the branch parameter, and only the account lookup uses it.
                data = getdata(dsnCompType, dsnCompStr, "select acctcode,acctdesc from glaccts where brancode=@brancode and (iscancel is null or iscancel<=0) and (inactive is null or inactive<=0) order by acctcode", New MySqlParameter("@brancode", number))
            Case "brancode"
                data = getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from adbranches where (iscancel is null or iscancel<=0) order by brancode")
            Case "projcode"
                data = getdata(dsnCompType, dsnCompStr, "select projcode,projdesc from glprojects where (iscancel is null or iscancel<=0) order by projcode")
            Case Else
                Return ""
        End Select

        Dim picked As String = ""
        Dim helpForm As New Form With {.Name = "HelpShow", .Text = "Select " & helpName, .Size = New Size(420, 360),
                                       .StartPosition = FormStartPosition.CenterParent, .KeyPreview = True}
        Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .DataSource = data, .RowHeadersVisible = False,
                                           .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                           .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        ' A double-click on the header row gives index -1, which is ignored. picked is captured,
        ' so the value set here is what the function returns.
        Dim pick = Sub(row As Integer)
                       If row < 0 Then Exit Sub
                       picked = Convert.ToString(grid.Rows(row).Cells(returnField).Value)
                       helpForm.Close()
                   End Sub
        AddHandler grid.CellDoubleClick, Sub(sender, e) pick(e.RowIndex)
        ' KeyPreview lets the form see Enter before the grid does. Setting Handled stops the grid
        ' from moving to the next row first.
        AddHandler helpForm.KeyDown, Sub(sender, e)
                                         If e.KeyCode = Keys.Enter AndAlso grid.CurrentRow IsNot Nothing Then
                                             e.Handled = True
                                             pick(grid.CurrentRow.Index)
                                         End If
                                     End Sub
        helpForm.Controls.Add(grid)
        ' ShowDialog blocks until pick closes the form or the user closes it. A dialog shown this
        ' way is not disposed on close, hence the Dispose call.
        helpForm.ShowDialog()
        helpForm.Dispose()
        Return picked
    End Function

    ''' <summary>Puts a file on the FTP server; returns "" on success, else the error text.</summary>
    Public Function UploadFile(ByVal localPath As String, ByVal remoteUrl As String, ByVal userName As String, ByVal password As String) As String
        Try
            Dim request As FtpWebRequest = CType(WebRequest.Create(remoteUrl), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.UploadFile
            request.Credentials = New NetworkCredential(userName, password)
            Dim content As Byte() = File.ReadAllBytes(localPath)
            Using stream As Stream = request.GetRequestStream()
                stream.Write(content, 0, content.Length)
            End Using
            ' The transfer completes when the response is read, so server errors show up here as
            ' exceptions.
            request.GetResponse().Close()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Module
