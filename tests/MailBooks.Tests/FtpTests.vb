Public Class FtpTests
    ' The server's date and time come from the name of the file in MB_Settings' /log/, listed in active mode
    ' (GetDateAndTime), under the culture f_000_Main sets.
    <Fact>
    Public Sub ServerDateComesFromLogFileName()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("el-GR")
        Try
            Assert.True(MailBooks.m_Common.GetDateAndTime())
            Assert.Matches("^\d\d\.\d\d\.\d{4} \d\d:\d\d:\d\d$", MailBooks.m_Common.ServerDateAndTime)
            Assert.Equal(MailBooks.m_Common.ServerDaT.ToString("yyyyMMdd"), MailBooks.m_Common.WorkDate)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
