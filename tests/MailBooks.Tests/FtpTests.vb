Imports System.IO
Imports Limilabs.FTP.Client

Public Class FtpTests
    ' MailBooks' start-up (f_000_Main.2.vb) downloads its settings file as MB_Settings and reads it into a DataTable.
    <Fact>
    Public Sub StartupSettingsFileReadsIntoDataTable()
        Dim DT As New DataTable
        Using client As New Ftp()
            client.Mode = FtpMode.Passive
            client.Connect(MailBooks.HiddenStrings.ServerIP, 21)
            client.Login(MailBooks.HiddenStrings.MB_Settings, MailBooks.HiddenStrings.FreePassFTP)
            Assert.True(client.FileExists("LastEXE.xml"))
            DT.ReadXml(New StringReader(System.Text.Encoding.UTF8.GetString(client.Download("LastEXE.xml"))))
        End Using
        For Each column As String In {"LastVer", "Date", "Notes", "FreeLinkExe", "FTPServerMSG", "LastExeFile", "MaxBookSize",
                                      "LinkMB", "MinVer", "AllowedUsersID", "ForbiddenUsersID", "ServerMSG", "UpBooks"}
            Assert.False(IsDBNull(DT.Rows(0).Item(column)), column)
        Next
    End Sub

    ' A sent book (UploadBook, as MB_Books) is deleted over TLS as MB_Delete (DeleteBook), whose certificate check
    ' (ValidateCerificate) takes the server's certificate only when it has no SslPolicyErrors.
    <Fact>
    Public Sub UploadedBookIsDeletedOverTls()
        Dim local As String = Path.GetTempFileName()
        File.WriteAllBytes(local, New Byte(99) {})
        Dim remote As String = "0000000001 Книга β.pdf"
        Assert.Equal(100, MailBooks.m_Common.UploadBook(local, remote))
        Assert.True(MailBooks.m_Common.DeleteBook(remote))
        File.Delete(local)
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
