' TEMPORARY build bridge: the members of m_Common (m_Common.vb, m_Common.3.vb, m_Common.10.vb) that
' the control library uses, while m_Common*.vb are not yet in the build. Delete this file when
' they are; each member below stands there under the same name.
Partial Module m_Common

    Friend sTmp As String = ""
    Friend StartPath As String = ""
    Friend VSBWidth As Integer = 0

    Friend Enum e_TxtType As Byte
        RTF = 0
        TXT = 1
        FILE = 2
    End Enum

    Function GetNewFont(Optional ByVal FontName As String = "Tahoma", Optional ByVal FontSize As Single = 9.75, Optional ByVal Bold As Boolean = False, _
           Optional ByVal Italic As Boolean = False, Optional ByVal UnderLine As Boolean = False, Optional ByVal StrikeOut As Boolean = False) As Font
        Dim NewFont As Font
        Dim xStyle As FontStyle
        If String.IsNullOrEmpty(FontName) Then FontName = "Tahoma"
        If FontSize = 0 Then FontSize = 9.75
        xStyle = FontStyle.Regular
        If Bold Then
            xStyle = xStyle Or FontStyle.Bold
        End If
        If Italic Then
            xStyle = xStyle Or FontStyle.Italic
        End If
        If UnderLine Then
            xStyle = xStyle Or FontStyle.Underline
        End If
        If StrikeOut Then
            xStyle = xStyle Or FontStyle.Strikeout
        End If
        '________________________________________________
        NewFont = New Font(FontName, FontSize, xStyle)
        '________________________________________________
        Return NewFont
    End Function

    ' The database and FTP work of these two stays in m_Common.vb and m_Common.10.vb.
    Friend Function DeleteRecords(ByVal DelQuery As String, _
                Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0) As Integer
        Throw New NotSupportedException("DeleteRecords: m_Common.vb is not yet in the build")
    End Function

    Friend Function DeleteBook(RemoteFile As String) As Boolean
        Throw New NotSupportedException("DeleteBook: m_Common.10.vb is not yet in the build")
    End Function

End Module
