''' <summary>
''' Shows a configurable modal text-entry dialog and returns what the user typed. InputBoxEx copies
''' its many optional settings onto a new fs_InputBox form, turns the "R.G.B" back-colour string
''' into a number through StrColorRGB_To_Long, shows the form modally and reads its mResult once the
''' dialog closes. The form goes to CloseForm on both the normal path and the error path, so each
''' call builds and releases its own dialog.
''' </summary>
Public Module ms_InputBox

    ''' <summary>
    ''' Integer options that default to Nothing arrive as 0, so a caller who leaves out sizes or
    ''' positions passes zeros, and the form has to interpret them.
    ''' </summary>
    Public Function InputBoxEx(Optional ByVal Prompt As String = "", _
                                    Optional ByVal InitialText As String = "", _
                                    Optional ByVal Title As String = "", _
                                    Optional ByVal CX_Me As Integer = Nothing, _
                                    Optional ByVal CY As Integer = Nothing, _
                                    Optional ByVal FormWidth As Integer = Nothing, _
                                    Optional ByVal FormColorTheme As enmColorTheme = enmColorTheme.Metalic, _
                                    Optional ByVal BackColorRGB As String = "R.G.B", _
                                    Optional ByVal HGap As Integer = 16, _
                                    Optional ByVal VGap As Integer = 16, _
                                    Optional ByVal AllowedSimbols As String = "", _
                                    Optional ByVal BannedSimbols As String = "", _
                                    Optional ByVal MaxTextLength As Integer = Nothing, _
                                    Optional ByVal PromptAlign As System.Drawing.ContentAlignment = ContentAlignment.MiddleLeft, _
                                    Optional ByVal BtnOKText As String = "", _
                                    Optional ByVal BtnExitText As String = "", _
                                    Optional ByVal ButtonsWidth As Integer = Nothing, _
                                    Optional ByVal ButtonsHeight As Integer = Nothing, _
                                    Optional ByVal ShowImage As Boolean = True, _
                                    Optional ByVal ShowInTaskBar As Boolean = False, _
                                    Optional ByVal TopMost As Boolean = True, _
                                    Optional ByVal UseSystemPassChar As Boolean = False, _
                                    Optional ByVal AllowShortcuts As Boolean = False) As String

        ' Any runtime error jumps straight to L0, including one raised while converting a
        ' malformed colour string, so the caller gets an empty string instead of an exception.
        On Error GoTo L0
        Dim fInputBox As New fs_InputBox, _
                str As String = ""

        With fInputBox
            .mPrompt = Prompt
            .mInitText = InitialText
            .mTitle = Title
            .mCX = CX_Me
            .mCY = CY
            .mFormWidth = FormWidth
            .mHGap = HGap
            .mVGap = VGap
            .mAllowed = AllowedSimbols
            .mBanned = BannedSimbols
            .mMaxLength = MaxTextLength
            .mPromptAlign = PromptAlign
            .mTextOK = BtnOKText
            .mTextExit = BtnExitText
            .mBtnWidth = ButtonsWidth
            .mShowImage = ShowImage
            .ShowInTaskbar = ShowInTaskBar
            .ColorTheme = FormColorTheme
            .mBackColor = StrColorRGB_To_Long(BackColorRGB)
            .TopMost = TopMost
            .mPasswordChar = UseSystemPassChar
            .mAllowShortcuts = AllowShortcuts
            ' ShowDialog blocks until the form closes, so mResult is read only after the user has
            ' finished.
            .ShowDialog()

            str = .mResult
        End With

L0:
        CloseForm(fInputBox)
        Return (str)
    End Function

    ''' <summary>
    ''' Returns -1 for an empty string, for the placeholder "R.G.B" in any letter case, and for any
    ''' text that does not split into exactly three parts.
    ''' </summary>
    Private Function StrColorRGB_To_Long(ByVal StrColorRGB As String) As Integer
        Dim strings As Object
        Dim Color As Integer = -1

        If StrColorRGB.Length = 0 Then Return (Color)
        If StrColorRGB.ToUpper = "R.G.B" Then Return (Color)

        strings = Split(StrColorRGB, ".", , CompareMethod.Binary)
        If IsArray(strings) = False Then Return (Color)
        If UBound(strings, 1) <> 2 Then Return (Color)

        ' The three parts are converted from text implicitly, so "255.128.0" gives 255 + 128*256 +
        ' 0*65536 = 33023.
        Color = RGB(strings(0), strings(1), strings(2))
        Return (Color)
    End Function

End Module
