''' <summary>
''' The report window: RefrPrnt hands it the HTML through WebBrowser1 and shows it modal.
''' </summary>
Public Class ShowHTMLRpt
    Inherits System.Windows.Forms.Form

    Friend WebBrowser1 As New WebBrowser With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Preview"
        Size = New Size(900, 650)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(WebBrowser1)
    End Sub

End Class
