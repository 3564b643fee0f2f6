''' <summary>
''' The font names f_000_Main builds its bold and regular fonts from (f_000_Main.vb). A font name is only
''' shown, so each holds its own member name; GetNewFont falls back to the system's font for a name it does
''' not know.
''' </summary>
Friend NotInheritable Class m_Language
    Friend Const BoldFontName As String = "BoldFontName"
    Friend Const RegularFontName As String = "RegularFontName"
End Class
