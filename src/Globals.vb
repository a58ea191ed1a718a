''' <summary>
''' The session values that the accounting program sets after its login and company choice, and
''' that the form reads.
''' </summary>
Public Module Globals

    Public sComponentPath As String = ""
    Public sStartupPath As String = ""
    Public sMenudesc As String = ""
    Public sCompName As String = ""
    Public sUserId As String = ""
    ''' <summary>Rights as four flags: add, edit, delete, print.</summary>
    Public sAccess As String = ""
    ''' <summary>The voucher type the form works on.</summary>
    Public sFormpara As String = ""
    Public sLinkDoc As String = ""
    Public sEdtdateAlow As Integer
    Public sReportLimitDays As Integer
    Public sDtQuery As String = "yyyy-MM-dd"
    Public sErrMessage As String = ""

    Public MFTP_HostName_Docs As String = ""
    Public MFTP_UserName_Docs As String = ""
    Public MFTP_Password_Docs As String = ""
    Public MWeb_URL_Docs As String = ""

    Public SelectPickDate As Boolean
    Public sPickDate As Date

End Module
