''' <summary>
''' Stands in for the accounting program's menu and login: sets the session from App.config and
''' opens the voucher form.
''' </summary>
Module Main

    <STAThread()>
    Sub Main()
        Dim settings = ConfigurationManager.AppSettings
        dsnCompStr = ConfigurationManager.ConnectionStrings("company").ConnectionString
        sUserId = settings("UserId")
        sAccess = settings("Access")
        sFormpara = settings("VoucherType")
        sCompName = settings("CompanyName")
        sMenudesc = settings("MenuText")
        sEdtdateAlow = CInt(settings("EditDateAllowed"))
        sReportLimitDays = CInt(settings("ReportLimitDays"))
        sDtQuery = settings("DateQueryFormat")
        MFTP_HostName_Docs = settings("FtpDocs")
        MFTP_UserName_Docs = settings("FtpUser")
        MFTP_Password_Docs = settings("FtpPassword")
        MWeb_URL_Docs = settings("WebDocs")
        sComponentPath = Application.StartupPath
        sStartupPath = Application.StartupPath
        Application.EnableVisualStyles()
        Application.Run(New VoucherUpdateForm)
    End Sub

End Module
