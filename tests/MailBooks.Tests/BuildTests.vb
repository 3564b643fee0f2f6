Public Class BuildTests
    <Fact>
    Public Sub CryptoRoundTrip()
        Dim plain As String = "MailBooks"
        Assert.Equal(plain, MailBooks.ms_Crypto.DeCryptor(MailBooks.ms_Crypto.EnCryptor(plain, "k"), "k"))
    End Sub
End Class
