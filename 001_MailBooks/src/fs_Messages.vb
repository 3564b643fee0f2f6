''' <summary>
''' Shows a custom message dialog and reports which button was pressed. The caller sets the public
''' fields (text, type, button captions, alignment, title, icon) before showing the form. Load
''' measures the text and sizes the window, icon, RTB text box and up to four buttons. Each button's
''' Click or Enter handler stores a fixed result in BtnClicked and closes the form, so the caller
''' reads the choice afterwards. FocusedBtn is shared between the LostFocus handlers and
''' RTB_GotFocus so that focus returns to a button instead of staying in the text. Any runtime error
''' during Load closes the dialog with mBtnNo as the result.
''' </summary>
Public Class fs_Messages

    Public MsgType As m_Messages.enmMsgTypes
    Public MsgText As String
    Public CX As Integer
    Public CY As Integer
    Public DefBtn As m_Messages.enmMsgButtons
    Public MsgTitle As String
    Public MsgIcon As m_Messages.enmMsgTypes
    Public MsgAlign As m_Messages.enmMsgAlign
    ''' <summary>
    ''' Pipe-separated list: the first field is the button width in pixels, and the rest are
    ''' captions for up to four buttons, filled in the order btnYes, btnNo, btnGo, btnStop. For
    ''' example, "90|Save|Discard" gives two buttons 90 pixels wide. When empty, the buttons come
    ''' from MsgType instead.
    ''' </summary>
    Public ArrButtons As String
    Public OnTop As Boolean
    Public InTaskBar As Boolean
    ''' <summary>
    ''' The result read after the form closes, set by the button handlers, or set to mBtnNo when
    ''' Load fails.
    ''' </summary>
    Public BtnClicked As m_Messages.enmMsgButtons
    Public BtnAlign As m_Messages.enmMsgBtnAlign
    Public ParentWidthHeight As Point
    ''' <summary>
    ''' The last button that lost focus; RTB_GotFocus gives focus back to it, and the form-level
    ''' Enter handler returns it.
    ''' </summary>
    Dim FocusedBtn As m_Messages.enmMsgButtons
    Public DetectURL As Boolean
    Dim InLink As Boolean

#Region " Events "
    Private Sub fs_Messages_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim screen As Rectangle = My.Computer.Screen.WorkingArea()

        Dim X As Integer, Y As Integer, W As Integer, H As Integer, TH As Integer, GenelX As Integer, Bttn As Byte, m_MsgText As String, FontSize As Integer, MsgType As m_Messages.enmMsgTypes, BtnWidth As Integer, I As Byte

        ' Any runtime error in the layout below jumps to Err_Sub, which closes the dialog with a
        ' No result.
        On Error GoTo Err_Sub

        ' GenelX is the 15-pixel margin used between every element, and Y starts as the form
        ' border width.
        GenelX = 15
        Y = Me.BorderWidth
        m_MsgText = ""
        ' Title bar height plus its border, with the border counted a second time when
        ' TitleBorderDown is set.
        TH = Me.TitleHeight + Me.TitleBorderWidth + IIf(Me.TitleBorderDown <> False, Me.TitleBorderWidth, 0)
        ' The widest the text may be: the screen working area minus a margin and a border on each
        ' side. For example, 1920 - 30 - 4 = 1886 with a border of 2.
        W = screen.Width - 2 * GenelX - 2 * Y

        ' Without custom captions the button count follows MsgType: 4 for mQuestionAll, 3 for
        ' mQuestionGo or mQuestionStop, 2 for mQuestion, and 1 for all others. btnGo's designer
        ' width is used for every button.
        If Me.ArrButtons = "" Then
            BtnWidth = Me.btnGo.Width
            Select Case Me.MsgType
                Case m_Messages.enmMsgTypes.mQuestionAll
                    Bttn = 4
                Case m_Messages.enmMsgTypes.mQuestionGo, m_Messages.enmMsgTypes.mQuestionStop
                    Bttn = 3
                Case m_Messages.enmMsgTypes.mQuestion
                    Bttn = 2
                Case Else
                    Bttn = 1
            End Select
        Else
            Me.btnYes.Visible = False
            Me.btnStop.Visible = False
            Me.btnGo.Visible = False
            Me.btnNo.Visible = False
            ' Element 0 is the width, so the number of buttons is the element count minus one. Val
            ' gives 0 for a width that is not numeric. Captions after the fourth are ignored
            ' because only cases 1 to 4 assign them.
            Dim Arr() As String = Split(Me.ArrButtons, "|")
            Bttn = Arr.Length
            If Bttn = 0 Then GoTo Err_Sub
            Bttn -= 1
            BtnWidth = Val(Arr(0))
            Me.btnYes.Width = BtnWidth
            Me.btnNo.Width = BtnWidth
            Me.btnGo.Width = BtnWidth
            Me.btnStop.Width = BtnWidth
            For I = 1 To Bttn
                Select Case I
                    Case 1
                        Me.btnYes.Visible = True
                        Me.btnYes.Text = Arr(I)
                    Case 2
                        Me.btnNo.Visible = True
                        Me.btnNo.Text = Arr(I)
                    Case 3
                        Me.btnGo.Visible = True
                        Me.btnGo.Text = Arr(I)
                    Case 4
                        Me.btnStop.Visible = True
                        Me.btnStop.Text = Arr(I)
                End Select
            Next
        End If

        ' The client width needed by the button row alone. For example, 3 buttons of 75 give 225 +
        ' 15*4 = 285.
        X = BtnWidth * Bttn + GenelX * (Bttn + 1)

        ' Values outside 0 to 2 fall back to centered, which keeps the value usable as the RTB
        ' alignment in m_GetSize.
        If Me.MsgAlign < 0 Or Me.MsgAlign > 2 Then Me.MsgAlign = m_Messages.enmMsgAlign.mCenter

        ' Fills FontSize with the measured text width and H with its height. If the text contains
        ' "~", nothing is measured and both stay 0.
        Me.m_GetSize(FontSize, H)

        Dim SpcBtnX As Integer = GenelX
        ' Text wider than the screen is capped at W, wrapped, and its height measured again at
        ' that width.
        If FontSize > W Then
            FontSize = W
            Me.RTB.WordWrap = True
            H = Me.ResizeMsgBox(Me.MsgText, Me.Font, FontSize)
        End If

        ' When the text is wider than the button row, the form widens to fit it, and the justified
        ' gap between buttons grows. For example, X = 600 with two 75-pixel buttons gives (600 -
        ' 30 - 150) \ 1 = 420.
        If FontSize > X Then
            X = FontSize + 2 * GenelX
            If Bttn > 1 Then
                SpcBtnX = (X - 2 * GenelX - (BtnWidth * Bttn)) \ (Bttn - 1)
            End If
        End If
        Me.Width = X + 2 * Y
        ' The height stacks the title, a margin, the icon height (taken from pb1), a margin, the
        ' text, 2 pixels, the button panel and the bottom border.
        Me.Height = GenelX + Me.pb1.Height + GenelX + H + 2 + Me.pnlButtons.Height + Y + TH

        With Me.PB
            .Top = TH + GenelX
            .Left = (Me.Width - .Width) \ 2
        End With

        ' The text box spans the form minus margins, and its background matches the form so the
        ' text reads like a label.
        With Me.RTB
            .Width = Me.Width - 2 * GenelX - 2 * Y
            .Height = H
            .Left = (Me.Width - .Width) / 2
            .Top = Me.PB.Top + Me.PB.Height + GenelX
            .BackColor = Me.BackColor
            .DetectUrls = Me.DetectURL
        End With

        If Me.ArrButtons = "" Then
            ' A single preset button is btnGo, centered, and the caption is a per-type default
            ' from the resources.
            If Bttn = 1 Then
                Me.btnNo.Visible = False
                Me.btnStop.Visible = False
                Me.btnYes.Visible = False
                Me.btnGo.Left = (X - BtnWidth) \ 2
                Select Case Me.MsgType
                    Case m_Messages.enmMsgTypes.mInfo
                        m_MsgText = My.Resources.Resource7
                    Case m_Messages.enmMsgTypes.mError
                        m_MsgText = My.Resources.Resource9
                    Case m_Messages.enmMsgTypes.mStop
                        m_MsgText = My.Resources.Resource11
                    Case m_Messages.enmMsgTypes.mSuccess
                        m_MsgText = My.Resources.Resource13
                    Case m_Messages.enmMsgTypes.mWarning
                        m_MsgText = My.Resources.Resource14
                End Select
            ElseIf Me.BtnAlign = m_Messages.enmMsgBtnAlign.mJustify Then
                Select Case Me.MsgType
                    Case m_Messages.enmMsgTypes.mQuestionAll
                        Me.btnStop.Left = Me.btnYes.Left + BtnWidth + SpcBtnX
                        Me.btnGo.Left = Me.btnStop.Left + BtnWidth + SpcBtnX
                        Me.btnNo.Left = Me.btnGo.Left + BtnWidth + SpcBtnX
                        m_MsgText = My.Resources.Resource15
                    Case m_Messages.enmMsgTypes.mQuestionGo
                        Me.btnStop.Visible = False
                        Me.btnGo.Left = Me.btnYes.Left + BtnWidth + SpcBtnX
                        Me.btnNo.Left = Me.btnGo.Left + BtnWidth + SpcBtnX
                        m_MsgText = My.Resources.Resource19
                    Case m_Messages.enmMsgTypes.mQuestionStop
                        Me.btnGo.Visible = False
                        Me.btnStop.Left = Me.btnYes.Left + BtnWidth + SpcBtnX
                        Me.btnNo.Left = Me.btnStop.Left + BtnWidth + SpcBtnX
                        m_MsgText = My.Resources.Resource17
                    Case m_Messages.enmMsgTypes.mQuestion
                        Me.btnStop.Visible = False
                        Me.btnGo.Visible = False
                        Me.btnNo.Left = Me.btnYes.Left + BtnWidth + SpcBtnX
                        m_MsgText = My.Resources.Resource23
                End Select
            Else
                ' SL centers the row with a fixed GenelX gap. For example, X = 285 and 3*75 + 15*2
                ' = 255 give SL = 15.
                Dim SL As Integer = (X - (Bttn * BtnWidth + GenelX * (Bttn - 1))) \ 2
                SpcBtnX = GenelX
                Me.btnYes.Left = SL
                Select Case Me.MsgType
                    Case m_Messages.enmMsgTypes.mQuestionAll
                        Me.btnStop.Left = Me.btnYes.Left + BtnWidth + SpcBtnX
                        Me.btnGo.Left = Me.btnStop.Left + BtnWidth + SpcBtnX
                        Me.btnNo.Left = Me.btnGo.Left + BtnWidth + SpcBtnX
                        m_MsgText = My.Resources.Resource18
                    Case m_Messages.enmMsgTypes.mQuestionGo
                        Me.btnStop.Visible = False
                        Me.btnGo.Left = Me.btnYes.Left + BtnWidth + SpcBtnX
                        Me.btnNo.Left = Me.btnGo.Left + BtnWidth + SpcBtnX
                        m_MsgText = My.Resources.Resource22
                    Case m_Messages.enmMsgTypes.mQuestionStop
                        Me.btnGo.Visible = False
                        Me.btnStop.Left = Me.btnYes.Left + BtnWidth + SpcBtnX
                        Me.btnNo.Left = Me.btnStop.Left + BtnWidth + SpcBtnX
                        m_MsgText = My.Resources.Resource20
                    Case m_Messages.enmMsgTypes.mQuestion
                        Me.btnStop.Visible = False
                        Me.btnGo.Visible = False
                        Me.btnNo.Left = Me.btnYes.Left + BtnWidth + SpcBtnX
                        m_MsgText = My.Resources.Resource26
                End Select
            End If
        Else
            ' Custom buttons are centered the same way, but in the order Yes, No, Go, Stop,
            ' matching the caption order in ArrButtons.
            Dim SL As Integer = (X - (Bttn * BtnWidth + GenelX * (Bttn - 1))) \ 2
            Select Case Bttn
                Case 1
                    Me.btnYes.Left = (X - BtnWidth) \ 2
                Case 2
                    Me.btnYes.Left = SL
                    Me.btnNo.Left = Me.btnYes.Left + BtnWidth + GenelX
                Case 3
                    Me.btnYes.Left = SL
                    Me.btnNo.Left = Me.btnYes.Left + BtnWidth + GenelX
                    Me.btnGo.Left = Me.btnNo.Left + BtnWidth + GenelX
                Case 4
                    Me.btnYes.Left = SL
                    Me.btnNo.Left = Me.btnYes.Left + BtnWidth + GenelX
                    Me.btnGo.Left = Me.btnNo.Left + BtnWidth + GenelX
                    Me.btnStop.Left = Me.btnGo.Left + BtnWidth + GenelX
            End Select
        End If
        ' A non-empty MsgTitle replaces the default caption chosen above.
        If Len(Me.MsgTitle) > 0 Then m_MsgText = Me.MsgTitle
        Me.Text = m_MsgText

        ' An explicit MsgIcon is used if it is one of the listed types or 6, otherwise the info
        ' icon. Without MsgIcon, the icon follows MsgType; values above 10 map to 6, and any other
        ' unlisted type shows the info icon.
        If Me.MsgIcon > 0 Then
            Select Case Me.MsgIcon
                Case m_Messages.enmMsgTypes.mInfo, m_Messages.enmMsgTypes.mError, m_Messages.enmMsgTypes.mStop, m_Messages.enmMsgTypes.mWarning, m_Messages.enmMsgTypes.mSuccess, 6
                    MsgType = Me.MsgIcon
                Case Else
                    MsgType = m_Messages.enmMsgTypes.mInfo
            End Select
        Else
            Select Case Me.MsgType
                Case m_Messages.enmMsgTypes.mInfo, m_Messages.enmMsgTypes.mError, m_Messages.enmMsgTypes.mStop, m_Messages.enmMsgTypes.mWarning, m_Messages.enmMsgTypes.mSuccess
                    MsgType = Me.MsgType
                Case Is > 10
                    MsgType = CType(6, m_Messages.enmMsgTypes)
                Case Else
                    MsgType = m_Messages.enmMsgTypes.mInfo
            End Select
        End If

        ' The picture boxes pb1 to pb6 only hold images; the chosen one is copied into the visible
        ' PB.
        Select Case MsgType
            Case m_Messages.enmMsgTypes.mInfo
                Me.PB.Image = Me.pb1.Image
            Case m_Messages.enmMsgTypes.mError
                Me.PB.Image = Me.pb2.Image
            Case m_Messages.enmMsgTypes.mStop
                Me.PB.Image = Me.pb3.Image
            Case m_Messages.enmMsgTypes.mWarning
                Me.PB.Image = Me.pb4.Image
            Case m_Messages.enmMsgTypes.mSuccess
                Me.PB.Image = Me.pb5.Image
            Case 6
                Me.PB.Image = Me.pb6.Image
        End Select
        Me.TopMost = Me.OnTop
        FCX = Me.CX
        FCY = Me.CY
        Exit Sub
' Clearing the error and answering No gives the caller a definite result even when layout fails.
Err_Sub:
        Err.Clear()
        Me.BtnClicked = m_Messages.enmMsgButtons.mBtnNo
        Me.Close()
    End Sub

    Private Sub fs_Messages_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Where no window manager activates the dialog (Mono under plain X), nothing selects its
        ' first button, and Enter would reach no button; so it is selected here.
        Me.SelectNextControl(Nothing, True, True, True, False)
    End Sub

    ''' <summary>
    ''' Treats Enter as choosing whichever button last lost focus, via FocusedBtn.
    ''' </summary>
    Private Sub fs_Messages_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 13 Then
            Me.BtnClicked = Me.FocusedBtn
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each button's Click and Enter KeyPress return the same fixed value whatever its caption.
    ''' With custom captions, btnYes is the first caption, btnNo the second, btnGo the third and
    ''' btnStop the fourth.
    ''' </summary>
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Me.BtnClicked = m_Messages.enmMsgButtons.mBtnYes
        Me.Close()
    End Sub

    Private Sub btnYes_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnYes.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.BtnClicked = m_Messages.enmMsgButtons.mBtnYes
            Me.Close()
        End If
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        Me.BtnClicked = m_Messages.enmMsgButtons.mBtnNo
        Me.Close()
    End Sub

    Private Sub btnNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnNo.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.BtnClicked = m_Messages.enmMsgButtons.mBtnNo
            Me.Close()
        End If
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        Me.BtnClicked = m_Messages.enmMsgButtons.mBtnStop
        Me.Close()
    End Sub

    Private Sub btnStop_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnStop.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.BtnClicked = m_Messages.enmMsgButtons.mBtnStop
            Me.Close()
        End If
    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Me.BtnClicked = m_Messages.enmMsgButtons.mBtnGo
        Me.Close()
    End Sub

    Private Sub btnGo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnGo.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.BtnClicked = m_Messages.enmMsgButtons.mBtnGo
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Recording the button as it leaves focus lets RTB_GotFocus send focus back when the user
    ''' clicks into the text.
    ''' </summary>
    Private Sub btnYes_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.LostFocus
        Me.FocusedBtn = m_Messages.enmMsgButtons.mBtnYes
    End Sub

    Private Sub btnNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNo.LostFocus
        Me.FocusedBtn = m_Messages.enmMsgButtons.mBtnNo
    End Sub

    Private Sub btnStop_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.LostFocus
        Me.FocusedBtn = m_Messages.enmMsgButtons.mBtnStop
    End Sub

    Private Sub btnGo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGo.LostFocus
        Me.FocusedBtn = m_Messages.enmMsgButtons.mBtnGo
    End Sub

    ''' <summary>
    ''' Unless InLink is set, focus is moved straight back to the last button, so the text box does
    ''' not keep focus and Enter still reaches a button.
    ''' </summary>
    Private Sub RTB_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTB.GotFocus
        If Me.InLink Then

            Me.RTB.Cursor = Cursors.IBeam

        Else
            Select Case Me.FocusedBtn
                Case m_Messages.enmMsgButtons.mBtnYes
                    Me.btnYes.Select()
                Case m_Messages.enmMsgButtons.mBtnNo
                    Me.btnNo.Select()
                Case m_Messages.enmMsgButtons.mBtnGo
                    Me.btnGo.Select()
                Case m_Messages.enmMsgButtons.mBtnStop
                    Me.btnStop.Select()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs only for links the RTB recognised while DetectUrls is on; the link text is passed to
    ''' Process.Start, which opens it with its default handler.
    ''' </summary>
    Private Sub RTB_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RTB.LinkClicked
        Process.Start(e.LinkText)
    End Sub

    Private Sub RTB_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTB.MouseEnter
        If Me.InLink = True Then Me.RTB.Cursor = Cursors.IBeam
    End Sub
#End Region

#Region " @ Functions "
    ''' <summary>
    ''' The alignment is applied by selecting the whole text, setting SelectionAlignment and
    ''' clearing the selection again. MsgAlign is used directly as the alignment value (0 left, 1
    ''' right, 2 center), and the measurement uses the RTB's font.
    ''' </summary>
    Private Sub m_GetSize(ByRef Wdth As Integer, ByRef Hght As Integer)
        If InStr(Me.MsgText, "~") = 0 Then
            With Me.RTB
                .Text = Me.MsgText
                .SelectionStart = 0
                .SelectionLength = .TextLength
                .SelectionAlignment = Me.MsgAlign
                .SelectionLength = 0
                m_GetSizeA(Me.MsgText, .Font, Wdth, Hght)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Measures the text with no width limit, so its width is the natural unwrapped width. Both
    ''' results are converted to Integer.
    ''' </summary>
    Private Sub m_GetSizeA(ByVal Msg As String, ByVal fnt As Font, ByRef Wdth As Integer, ByRef Hght As Integer)
        Dim g As Graphics
        g = Me.CreateGraphics
        Wdth = g.MeasureString(Msg, fnt).Width
        Hght = g.MeasureString(Msg, fnt).Height
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Measures with a layout box Wdth wide and 2500 high, so the text wraps at Wdth and the
    ''' returned height fits it. The height is also limited by the 2500 box.
    ''' </summary>
    Private Function ResizeMsgBox(ByVal Msg As String, ByVal fnt As Font, ByRef Wdth As Integer) As Integer
        Dim g As Graphics
        Dim Hght As Integer
        Dim TotalSize As New SizeF(Wdth, 2500)

        g = Me.CreateGraphics
        Hght = g.MeasureString(Msg, fnt, TotalSize).Height
        g.Dispose()

        ResizeMsgBox = Hght
        Exit Function
    End Function


#End Region

End Class
