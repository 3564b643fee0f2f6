' Stands in for the Limilabs FTP client (namespace Limilabs.FTP.Client of the commercial Ftp.dll, which is not
' to be had): Ftp, FtpMode, FtpItem and ServerCertificateValidateEventArgs with only the members MailBooks and Chat
' call, each handed on to FluentFTP. ConnectSSL speaks explicit TLS (AUTH TLS) on port 21.
Imports FluentFTP
Imports FluentFTP.Client.BaseClient

Namespace Global.Limilabs.FTP.Client

    Public Enum FtpMode
        Active
        Passive
    End Enum

    Public Class FtpItem
        Public Property Name As String
        Public Property IsFile As Boolean
    End Class

    Public Class ServerCertificateValidateEventArgs
        Inherits EventArgs
        Public Property SslPolicyErrors As Net.Security.SslPolicyErrors
        Public Property IsValid As Boolean
    End Class

    Public Class Ftp
        Implements IDisposable

        Private ReadOnly Client As New FtpClient()
        Private _Mode As FtpMode

        Public Event ServerCertificateValidate As EventHandler(Of ServerCertificateValidateEventArgs)

        Public Property Mode As FtpMode
            Get
                Return _Mode
            End Get
            Set(value As FtpMode)
                _Mode = value
                Client.Config.DataConnectionType = If(value = FtpMode.Active, FtpDataConnectionType.PORT, FtpDataConnectionType.PASV)
            End Set
        End Property

        ' FluentFTP logs in as it connects, so the connection is opened by Login.
        Public Sub Connect(host As String, port As Integer)
            Client.Host = host
            Client.Port = port
        End Sub

        Public Sub ConnectSSL(host As String)
            ' Nothing is opened here either, unlike the library's ConnectSSL, which connects at
            ' once; the TLS session starts only in Login.
            Connect(host, 21)
            Client.Config.EncryptionMode = FtpEncryptionMode.Explicit
            AddHandler Client.ValidateCertificate, AddressOf OnValidateCertificate
        End Sub

        Private Sub OnValidateCertificate(control As BaseFtpClient, e As FtpSslValidationEventArgs)
            Dim args As New ServerCertificateValidateEventArgs With {.SslPolicyErrors = e.PolicyErrors, .IsValid = e.PolicyErrors = Net.Security.SslPolicyErrors.None}
            RaiseEvent ServerCertificateValidate(Me, args)
            e.Accept = args.IsValid
        End Sub

        Public Sub Login(user As String, password As String)
            Client.Credentials = New Net.NetworkCredential(user, password)
            Client.Connect()
        End Sub

        Public Function GetList() As List(Of FtpItem)
            Return ToItems(Client.GetListing())
        End Function

        Public Function GetList(path As String) As List(Of FtpItem)
            Return ToItems(Client.GetListing(path))
        End Function

        Private Shared Function ToItems(listing As FtpListItem()) As List(Of FtpItem)
            Dim list As New List(Of FtpItem)
            For Each item As FtpListItem In listing
                list.Add(New FtpItem With {.Name = item.Name, .IsFile = item.Type = FtpObjectType.File})
            Next
            Return list
        End Function

        Public Function FileExists(path As String) As Boolean
            Return Client.FileExists(path)
        End Function

        Public Function FolderExists(path As String) As Boolean
            Return Client.DirectoryExists(path)
        End Function

        Public Function GetFileSize(path As String) As Long
            Return Client.GetFileSize(path)
        End Function

        Public Sub ChangeFolder(path As String)
            Client.SetWorkingDirectory(path)
        End Sub

        Public Sub Upload(remotePath As String, localPath As String)
            If Client.UploadFile(localPath, remotePath) <> FtpStatus.Success Then Throw New IO.IOException("Upload failed: " & remotePath)
        End Sub

        Public Sub Upload(remotePath As String, data As Byte())
            If Client.UploadBytes(data, remotePath) <> FtpStatus.Success Then Throw New IO.IOException("Upload failed: " & remotePath)
        End Sub

        Public Function Download(remotePath As String) As Byte()
            Dim data As Byte() = Nothing
            If Not Client.DownloadBytes(data, remotePath) Then Throw New IO.IOException("Download failed: " & remotePath)
            Return data
        End Function

        Public Sub Download(remotePath As String, localPath As String)
            If Client.DownloadFile(localPath, remotePath) <> FtpStatus.Success Then Throw New IO.IOException("Download failed: " & remotePath)
        End Sub

        Public Sub DeleteFile(path As String)
            Client.DeleteFile(path)
        End Sub

        Public Sub Close()
            Client.Disconnect()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Client.Dispose()
        End Sub

    End Class

End Namespace
