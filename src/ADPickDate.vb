''' <summary>
''' The date dialog: OK sets sPickDate and SelectPickDate; Cancel leaves SelectPickDate False.
''' </summary>
Public Class ADPickDate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The picker's Value keeps a time part, but Datagridupdate1 stores the pick as yyyyMMdd text,
    ''' so that time is dropped.
    ''' </summary>
    Friend WithEvents PickDate As New DateTimePicker With {.Location = New Point(12, 12), .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MMM/yyyy"}
    Friend WithEvents cmdOK As New Button With {.Text = "&OK", .Location = New Point(12, 44)}
    ''' <summary>
    ''' This DialogResult closes the form without a click handler, so sPickDate is never written on
    ''' the Cancel path.
    ''' </summary>
    Friend WithEvents cmdCancel As New Button With {.Text = "&Cancel", .Location = New Point(96, 44), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Pick Date"
        ClientSize = New Size(220, 80)
        StartPosition = FormStartPosition.CenterParent
        ' With this, Enter runs cmdOK_Click and Escape acts as Cancel.
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        Controls.AddRange(New Control() {PickDate, cmdOK, cmdCancel})
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        sPickDate = PickDate.Value
        SelectPickDate = True
        Close()
    End Sub

End Class
