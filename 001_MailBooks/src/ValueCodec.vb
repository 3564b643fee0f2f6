Partial Public Class ValueCodec
    Public Shared StoredText1 As String, StoredText2 As String, StoredText3 As String

#Region "Encode-Werte"
    ''' <summary>
    ''' Reads space-separated triples (value, flag, marker) and adds one character per triple. The
    ''' token count must be a multiple of three and every token must be numeric, otherwise it
    ''' throws.
    ''' </summary>
    Public Shared Function dml(ByVal encodedText As String) As String
        Dim a As Integer
        Dim dbasdb As String = String.Empty
        Dim sdfsf As Double = 3.1415
        Dim sdfasdf() As String = encodedText.Split(" "c)
        For a = 0 To sdfasdf.GetUpperBound(0) Step 3
            ' Convert.ToInt32(3.1415) is 3, so only marker 99 passes this test. For example, "10 4
            ' 99" gives (10+255)*2 = 530.
            If Convert.ToInt32(sdfasdf(a + 2)) / Convert.ToInt32(sdfsf) = 11 * Convert.ToInt32(sdfsf) Then
                dbasdb &= Char.ConvertFromUtf32(Convert.ToInt32(Convert.ToDouble(sdfasdf(a)) + Convert.ToDouble(255)) * ParityFactor(Convert.ToInt32(sdfasdf(a + 1))))
            Else
                dbasdb &= Char.ConvertFromUtf32(Convert.ToInt32(sdfasdf(a)) * ParityFactor(Convert.ToInt32(sdfasdf(a + 1))))
            End If
        Next
        Return dbasdb
    End Function
    Public Shared Function ParityFactor(ByVal number As Integer) As Integer
        Dim gf As Integer
        ' Even numbers halve exactly, so 4 gives 2. An odd number's half, such as 1.5, never
        ' equals its rounded integer, so 3 gives 1.
        If number / Convert.ToDouble(2) = Convert.ToInt32(number / Convert.ToDouble(2)) Then
            gf = 2
        Else
            gf = 1
        End If
        Return gf
    End Function
#End Region

End Class
