''' <summary>
''' Shows a modal text prompt. The caller fills the public m-fields before the form loads. The Load
''' handler applies them to the controls and stacks the prompt, text box and buttons from top to
''' bottom, sizing the form to fit. After the form closes, the caller reads mResult. It is only
''' assigned when OK or Enter is used with non-blank text, so otherwise it keeps its prior value,
''' empty by default.
''' </summary>
Public Class fs_InputBox

    Public mCX
    Public mCY As Integer

    Public mPrompt As String
    Public mTitle As String
    Public mInitText As String
    Public mAllowed As String
    Public mBanned As String
    ''' <summary>
    ''' Held as a String and converted with CInt during Load; a value that cannot convert throws and
    ''' the form closes.
    ''' </summary>
    Public mMaxLength As String
    Public mFormWidth As Integer
    Public mHGap As Integer
    Public mVGap As Integer
    Public mPromptAlign As System.Drawing.ContentAlignment
    Public mTextOK As String
    Public mTextExit As String
    Public mBtnWidth As Integer
    Public mBtnHeight As Integer
    Public mShowImage As Boolean
    ''' <summary>
    ''' The value -1 keeps the designer background; any other value is read as an OLE color.
    ''' </summary>
    Public mBackColor As Integer

    Public mResult As String = ""
    Public mPasswordChar As Boolean = False
    Public mAllowShortcuts As Boolean = False

    Private Sub fs_InputBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Cursor.Current = Cursors.WaitCursor
        Dim G As System.Drawing.Graphics = Me.CreateGraphics
        Dim MWidth, MTop As Integer
        ' The client area starts below the title bar and border, plus the title border width only
        ' when TitleBorderDown is set; layout begins half a vertical gap lower.
        Dim AcHeight As Integer = CInt(Me.TitleHeight + Me.BorderWidth + IIf(Me.TitleBorderDown = True, Me.TitleBorderWidth, 0))
        MTop = CInt(AcHeight + (mVGap / 2))

        Try
            With txtInput
                .Text = mInitText
                .AllowedSimbols = mAllowed
                .BannedSimbols = mBanned
                .MaxLength = CInt(mMaxLength)
                .ShortcutsEnabled = mAllowShortcuts
            End With
            If mTextExit <> "" Then btnExit.Text = mTextExit
            If mTextOK <> "" Then btnOK.Text = mTextOK
            If mBtnWidth > 0 Then
                btnExit.Width = mBtnWidth
                btnOK.Width = mBtnWidth
            End If
            If mBtnHeight > 0 Then
                btnExit.Height = mBtnHeight
                btnOK.Height = mBtnHeight
            End If
            If mTitle <> "" Then Me.Text = mTitle
            If mBackColor <> -1 Then
                Me.BackColor = System.Drawing.ColorTranslator.FromOle(mBackColor)
                lblPrompt.BackColor = Me.BackColor
            End If
            ' Set after any background change so the button masks match the final form color.
            btnExit.MaskColorTopLeft = Me.BackColor
            btnOK.MaskColorTopLeft = Me.BackColor


            If mFormWidth > 0 Then
                ' The minimum width fits both buttons and three gaps; for example, 80-wide buttons
                ' with a 10 gap give 190.
                If mFormWidth < (2 * btnOK.Width + (3 * mHGap)) Then mFormWidth = CInt(2 * btnOK.Width + (3 * mHGap))
            Else
                mFormWidth = Me.Width
            End If
            txtInput.Left = CInt(mHGap + Me.BorderWidth)
            txtInput.Width = CInt(mFormWidth - ((2 * mHGap) + (2 * Me.BorderWidth)))
            btnOK.Left = CInt(mHGap + Me.BorderWidth)
            btnExit.Left = CInt(mFormWidth - Me.BorderWidth - mHGap - btnExit.Width)

            With lblPrompt
                If mShowImage = True Then
                    pbImage.Left = CInt(mHGap + Me.BorderWidth)
                    pbImage.Top = CInt(MTop)
                    .Left = CInt(pbImage.Width + 2 * mHGap)
                    .Width = CInt(mFormWidth - mHGap - Me.BorderWidth - .Left)
                Else
                    pbImage.Visible = False
                    .Left = CInt(mHGap)
                    .Width = txtInput.Width
                End If

                .Top = CInt(MTop)
                .TextAlign = mPromptAlign
                .Text = mPrompt
                ' Despite its name, MWidth holds the height of the prompt text wrapped at the
                ' label's width.
                MWidth = CInt(G.MeasureString(mPrompt, lblPrompt.Font, lblPrompt.Width).Height)

                If mShowImage = True Then
                    ' With an image, the label is at least as tall as the image; taller text
                    ' centers the image instead, e.g. text 60 and image 32 put the image 14 below
                    ' the label top.
                    If MWidth < pbImage.Height Then
                        .Height = pbImage.Height
                    Else
                        .Height = CInt(MWidth)
                        pbImage.Top = CInt(.Top + (.Height - pbImage.Height) / 2)
                    End If
                Else
                    .Height = CInt(MWidth)
                End If
                MTop = CInt(MTop + (.Height + ((mVGap / 3) * 2)))
            End With

            txtInput.Top = CInt(MTop)
            MTop = CInt(MTop + txtInput.Height + mVGap)
            btnExit.Top = CInt(MTop)
            btnOK.Top = CInt(MTop)
            ' The final running top, plus the bottom gap and border, becomes the form height.
            MTop = CInt(MTop + btnOK.Height + mVGap + Me.BorderWidth)
            If mFormWidth <> Me.Width Then Me.Width = CInt(mFormWidth)
            Me.Height = CInt(MTop)
            txtInput.UseSystemPasswordChar = CBool(mPasswordChar)
            ms_GeneralFunctions.SetFormPosition(Me, mCX, CInt(mCY))
        Catch ex As Exception
            ' Any setup exception closes the dialog; Finally still disposes the Graphics and
            ' restores the cursor.
            Me.Close()
        Finally
            G.Dispose()
            Cursor.Current = Cursors.Default
            txtInput.Focus()
        End Try
    End Sub

    Private Sub txtInput_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInput.KeyPress
        ' Enter acts like OK; blank or whitespace-only input is ignored and the dialog stays open.
        If e.KeyChar = Chr(13) Then
            If txtInput.Text.Trim = "" Then Exit Sub
            mResult = txtInput.Text.Trim
            Me.Close()
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closes without assigning mResult.
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtInput.Text.Trim = "" Then Exit Sub
        mResult = txtInput.Text.Trim
        Me.Close()
    End Sub

    Private Sub fs_InputBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus given during Load can be lost before the form is visible, so it is set again once
        ' shown.
        txtInput.Focus()
    End Sub

End Class
