' Stands in for Limilabs.FTP.Licensing.LicenseHelper of the commercial Ftp.dll: the FTP component's own licence-key
' store setting. FluentFTP, which does the work here, has no licence key, so the setting does nothing.
Namespace Global.Limilabs.FTP.Licensing

    Public NotInheritable Class LicenseHelper
        Public Shared Sub UseMachineKeyStore(value As Boolean)
        End Sub
    End Class

End Namespace
