Imports Limilabs.FTP.Client

Public Class FtpTests
    ' The start-up settings file (f_000_Main.Start.vb) downloaded as MB_Settings with the program's settings
    ' reads into a DataTable with all its columns.
    <Fact>
    Public Sub StartupSettingsFileReadsIntoDataTable()
        Dim DT As New DataTable
        Using client As New Ftp()
            client.Mode = FtpMode.Passive
            client.Connect(MailBooks.HiddenStrings.ServerIP, 21)
            client.Login(MailBooks.HiddenStrings.MB_Settings, MailBooks.HiddenStrings.FreePassFTP)
            DT.ReadXml(New IO.StringReader(System.Text.Encoding.UTF8.GetString(client.Download("LastEXE.xml"))))
        End Using
        For Each column As String In {"LastVer", "Date", "Notes", "FreeLinkExe", "FTPServerMSG", "LastExeFile", "MaxBookSize",
                                      "LinkMB", "MinVer", "AllowedUsersID", "ForbiddenUsersID", "ServerMSG", "UpBooks"}
            Assert.False(IsDBNull(DT.Rows(0).Item(column)), column)
        Next
    End Sub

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
