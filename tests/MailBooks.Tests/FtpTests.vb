Imports System.IO
Imports Limilabs.FTP.Client

Public Class FtpTests
    ' MailBooks' start-up (f_000_Main.2.vb) downloads its settings file as MB_Settings and reads it into a DataTable.
    <Fact>
    Public Sub StartupSettingsFileReadsIntoDataTable()
        Dim DT As New DataTable
        Using client As New Ftp()
            client.Mode = FtpMode.Passive
            client.Connect("127.0.0.1", 21)
            client.Login("MB_Settings", "freepass_pw")
            Assert.True(client.FileExists("LastEXE.xml"))
            DT.ReadXml(New StringReader(System.Text.Encoding.UTF8.GetString(client.Download("LastEXE.xml"))))
        End Using
        For Each column As String In {"LastVer", "Date", "Notes", "FreeLinkExe", "FTPServerMSG", "LastExeFile", "MaxBookSize",
                                      "LinkMB", "MinVer", "AllowedUsersID", "ForbiddenUsersID", "ServerMSG", "UpBooks"}
            Assert.False(IsDBNull(DT.Rows(0).Item(column)), column)
        Next
    End Sub
End Class
