' Chat's names for MailBooks' ms_Crypto.
Friend Module Crypto

	''' <summary>
	''' Both functions pass their arguments unchanged to MailBooks' ms_Crypto, so Chat's text
	''' matches MailBooks' for the same key.
	''' </summary>
	Friend Function DeCryptor(StringToDecrypt As String, Key As String) As String
		Return MailBooks.ms_Crypto.DeCryptor(StringToDecrypt, Key)
	End Function

	Friend Function EnCryptor(StringToEncrypt As String, Key As String) As String
		Return MailBooks.ms_Crypto.EnCryptor(StringToEncrypt, Key)
	End Function

End Module
