' Stands in for Limilabs.FTP.Licensing.LicenseHelper of the commercial Ftp.dll: UseMachineKeyStore chooses the key
' store (the machine's or the user's) of the RSA keys the FTP component checks its own licence with; here it sets the
' same choice for the RSA keys of this process. FluentFTP, which does the FTP work here, has no licence.
Namespace Global.Limilabs.FTP.Licensing

    Public NotInheritable Class LicenseHelper
        Public Shared Sub UseMachineKeyStore(value As Boolean)
            System.Security.Cryptography.RSACryptoServiceProvider.UseMachineKeyStore = value
        End Sub
    End Class

End Namespace
