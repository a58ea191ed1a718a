Imports System.IO
Imports System.Net
Imports System.Reflection

''' <summary>Preview and the attached document (jobs 8 and 10).</summary>
Public Class PreviewAttachmentTests

    ''' <summary>
    ''' The space in the name checks that the name survives copying and becomes %20 in the download
    ''' URL.
    ''' </summary>
    Private ReadOnly scan As String = Path.Combine(Path.GetTempPath(), "receipt 12.txt")

    Public Sub New()
        StartSession()
        ' Rewritten for every test, so the copied and downloaded content is always "paid in full".
        File.WriteAllText(scan, "paid in full")
    End Sub

    ''' <summary>A field of Mono's own file dialog, found up its class chain.</summary>
    Private Shared Function FieldOf(ByVal owner As Object, ByVal name As String) As Object
        Dim type = owner.GetType()
        ' GetField with these flags does not return private fields declared on a base class, so
        ' the loop walks up the chain. If no class declares the name, BaseType runs out and the
        ' call throws.
        Do Until type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            type = type.BaseType
        Loop
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    ''' <summary>A reply to the file dialog: types the path and presses Open.</summary>
    Private Shared Function ChooseFile(ByVal fileName As String) As Action(Of Form)
        Return Sub(window)
                   ' The modal form that Answer sees is the dialog's window; its owner field leads
                   ' to the dialog object that holds the name box and the Open button.
                   Dim dialog = FieldOf(window, "owner")
                   DirectCast(FieldOf(dialog, "fileNameComboBox"), ComboBox).Text = fileName
                   DirectCast(FieldOf(dialog, "openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Mono's browser keeps no HTML without an engine, so the test reads the HTML that RefrPrnt
    ''' hands it from ConvertToHtml while the report window is open.
    ''' </summary>
    <Fact>
    Public Sub Preview_OpensTheReportWindowWithTheVoucherAsHtml()
        StartSession("update gltran set remarks='<b>Settled</b> & paid' where vochno='26120002' and tranno=1")
        Dim html As String = Nothing
        WithForm(Sub(form)
                     Answer(Sub() form.cmdPrvw.PerformClick(),
                            Sub(window)
                                Assert.IsType(Of ShowHTMLRpt)(window)
                                ' Called on the UI thread inside the reply, while the report
                                ' window is still open.
                                html = CStr(GetType(VoucherUpdateForm).GetMethod("ConvertToHtml", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing))
                                window.Close()
                            End Sub)
                 End Sub)
        For Each part In {"<h1>Sample Trading Co.", "JV - 26120002", "05-Dec-2026", ">Head Office<", ">Inter-Branch Account City<",
                          ">IB7<", ">750.00<", "Total : </td><td align='right' valign='top' style='border: solid 1px blue;'>750.00</td>", "Verified By"}
            Assert.Contains(part, html)
        Next
        ' Each of <, > and & in the remark must appear escaped in the report.
        Assert.Contains(">&lt;b&gt;Settled&lt;/b&gt; &amp; paid<", html)
    End Sub

    <Fact>
    Public Sub Attachment_IsCopiedNamedUploadedOnSaveAndCleared()
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     Answer(Sub() form.PickFile.PerformClick(), ChooseFile(scan))
                     Assert.Equal("receipt 12.txt", form.docname.Text)
                     ' The chosen file is copied into the documents folder under TestDir, keeping
                     ' its original name.
                     Assert.Equal("paid in full", File.ReadAllText(Path.Combine(TestDir, "documents", "receipt 12.txt")))
                     ' Saving shows exactly one message box, the backup notice, which is answered
                     ' OK.
                     Answer(Sub() form.cmdSav.PerformClick(), Press(DialogResult.OK))
                     Assert.StartsWith("Backup File [", Messages.Single())
                     Assert.Equal("receipt 12.txt", form.docname.Text)
                     ' Clear is off after saving and only becomes usable again in edit mode.
                     Assert.False(form.cmdClear.Enabled)
                     form.cmdEdt.PerformClick()
                     form.cmdClear.PerformClick()
                     Assert.Equal("", form.docname.Text)
                 End Sub)
        ' The cleared name was never saved, so the database still holds the name stored by the
        ' first save.
        Assert.Equal("receipt 12.txt", Rows("select docname from glmast where vochno='26120002'").Rows(0)(0))
        Using web As New WebClient
            ' The upload is published as type_number_filename, with the space encoded.
            Assert.Equal("paid in full", web.DownloadString(MWeb_URL_Docs & "JV_26120002_receipt%2012.txt"))
        End Using
    End Sub

    ''' <summary>The dialog refuses a typed name that does not exist; the user then cancels it.</summary>
    <Fact>
    Public Sub Attachment_AFileNameThatDoesNotExist_IsRefusedByTheDialog()
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     Answer(Sub() form.PickFile.PerformClick(),
                            Sub(window) window.BeginInvoke(Sub()
                                                               ChooseFile(Path.Combine(Path.GetTempPath(), "no such scan.txt"))(window)
                                                               window.DialogResult = DialogResult.Cancel
                                                           End Sub),
                            Press(DialogResult.OK))
                     ' No file was accepted, so the attachment name stays empty.
                     Assert.Equal("", form.docname.Text)
                 End Sub)
        ' The single recorded message is the dialog's refusal, which names the missing file.
        Assert.Contains("no such scan.txt", Messages.Single())
    End Sub

    <Fact>
    Public Sub Attachment_WithAWrongFtpPassword_SavesTheVoucherAndShowsTheError()
        ' Set after the constructor's StartSession, so only this test uses the wrong password.
        MFTP_Password_Docs = "wrong"
        WithForm(Sub(form)
                     form.cmdEdt.PerformClick()
                     Answer(Sub() form.PickFile.PerformClick(), ChooseFile(scan))
                     TypeCell(form, 0, "remarks", "Settled")
                     Answer(Sub() form.cmdSav.PerformClick(), Press(DialogResult.OK))
                 End Sub)
        ' The single message carries the FTP server's 530 reply to the refused login, yet the
        ' remark typed before saving is still in the database.
        Assert.Contains("530", Messages.Single())
        Assert.Equal("Settled", Rows("select remarks from gltran where vochno='26120002' and tranno=1").Rows(0)(0))
    End Sub

End Class
