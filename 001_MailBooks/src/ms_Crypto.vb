Imports System.Security.Cryptography

Public Module ms_Crypto

  ''' <summary>
  ''' Both functions share this one provider, so each call sets Key and Mode again before
  ''' transforming.
  ''' </summary>
  Private sp3 As New TripleDESCryptoServiceProvider
  Private md5c As New MD5CryptoServiceProvider

  ''' <summary>
  ''' Yields 16 bytes, which TripleDES takes as a two-key key. Non-ASCII key characters become '?'
  ''' first, so such keys can collide.
  ''' </summary>
  Private Function MD5Hash(ByVal value As String) As Byte()
    Return md5c.ComputeHash(System.Text.Encoding.ASCII.GetBytes(value))
  End Function

  Public Function EnCryptor(ByVal StringToEncrypt As String, ByVal Key As String) As String
    Try
      sp3.Key = MD5Hash(Key)
      sp3.Mode = CipherMode.ECB
      Dim buffer As Byte() = System.Text.Encoding.Default.GetBytes(StringToEncrypt)
      Return Convert.ToBase64String(sp3.CreateEncryptor().TransformFinalBlock(buffer, 0, buffer.Length))
    Catch ex As Exception
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns an empty string for non-Base64 input or a wrong key that breaks padding, so callers
  ''' can't tell a failure from an empty plaintext.
  ''' </summary>
  Public Function DeCryptor(ByVal StringToDecrypt As String, ByVal Key As String) As String
    Try
      sp3.Key = MD5Hash(Key)
      sp3.Mode = CipherMode.ECB
      Dim buffer As Byte() = Convert.FromBase64String(StringToDecrypt)
      Return System.Text.Encoding.Default.GetString(sp3.CreateDecryptor().TransformFinalBlock(buffer, 0, buffer.Length))
    Catch ex As Exception
      Return ""
    End Try
  End Function

End Module
