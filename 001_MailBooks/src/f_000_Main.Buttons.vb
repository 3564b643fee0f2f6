' Handles the main form's toolbar buttons: each one opens a modal dialog, starts a shell command,
' shows a dropdown list, switches the edit mode, deletes the selected book, closes the form, or
' records a request for another user's book. Most handlers finish with SetComponents and return
' focus to dgvBooks, so the toolbar state matches the grid after a dialog or a data change.
' Database work runs in a fixed order: OpenDataBase, then OpenTable or UpdateTable, then
' CloseTable and CloseDataBase. The request handler sends every exit through one label, so the
' busy indicator, the grid and the connection are restored after success, refusal and error alike.
' Add, copy and edit share one path: show the busy indicator, set WorkMode, then call
' OpenEditForm.
Imports System.Data.SqlClient
Imports MailBooks.m_Common
Imports MailBooks.m_Messages
Imports MailBooks.ms_GeneralFunctions

Partial Public Class f_000_Main
    Inherits MailBooks.RForm

    ''' <summary>
    ''' Row sources for the language and format dropdowns. Both handlers read Rows.Count, so these
    ''' must be filled before either button is clicked.
    ''' </summary>
    Private dtLanguages As DataTable
    Private dtFormats As DataTable

#Region "Главное меню"
    Private Sub btnLogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogs.Click
        ' Errors from the dialog are swallowed, so the refresh and focus steps still run.
        On Error Resume Next
        f_300_Logs.ShowDialog(Me)
        CloseForm(f_300_Logs)
        Me.SetComponents()
        With dgvBooks
            .Focus()
        End With
    End Sub

    Private Sub btnAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccount.Click
        On Error Resume Next
        ' The account dialog needs an open connection. If OpenDataBase fails, the handler exits
        ' before the dialog is shown.
        If Not OpenDataBase(FCX, FCY) Then Exit Sub

        With f_010_Login
            ' The dialog opens prefilled with the current user name, password and mail, with IsReg
            ' set before ShowDialog.
            .IsReg = True
            .txtUserName.Text = UserName
            .txtUserPass.Text = UserPass
            .txtMail.Text = UserMail
            .ShowDialog()
        End With
        CloseForm(f_010_Login)

        ' The dialog is closed and the connection released before UserID is checked.
        Call CloseDataBase(DB)

        ' If UserID is still 0 when the dialog returns, the whole application exits instead of
        ' going back to the main form.
        If UserID = 0 Then Application.Exit()

        Me.SetComponents()

        With dgvBooks
            .Focus()
        End With
        On Error GoTo 0
    End Sub

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        ' Search text that is blank or only whitespace does nothing; for example "  " trims to
        ' length 0 and is ignored. Any other text reloads the list with no sort column or
        ' direction.
        If txtFind.Text.Trim.Length > 0 Then LoadBooks(eSortBy.None, eSortDir.None, False)
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        On Error Resume Next
        With f_400_About
            .FCX = FCX
            .FCY = FCY
            .ShowDialog()
            ' SetComponents runs only after the modal dialog has returned.
            Me.SetComponents()
        End With
        CloseForm(f_400_About)
        dgvBooks.Focus()
        On Error GoTo 0
    End Sub

    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click
        On Error Resume Next
        With f_500_Settings
            .FCX = FCX
            .FCY = FCY
            .ShowDialog()
        End With
        CloseForm(f_500_Settings)
        dgvBooks.Focus()
        On Error GoTo 0
    End Sub

    Private Sub btnbooks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBooks.Click
        On Error Resume Next
        ' Backslashes in BooksDir are replaced with the platform separator, so the same setting
        ' works where the separator is '/'. Shell runs with Wait False, so focus returns to the
        ' grid at once.
        Shell(x8(0) & BooksDir.Replace("\"c, IO.Path.DirectorySeparatorChar), AppWinStyle.NormalFocus, False, -1)
        dgvBooks.Focus()
        On Error GoTo 0
    End Sub

    Private Sub btnFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFormat.Click

        Dim DDEx As New DropDown
        Dim DDS As m_DropDownSettings.s_DropDownSettings
        ' The list is placed at txtFormat's left edge, one pixel below its bottom, with a width of
        ' txtFormat.Width + 24 (a 100-pixel box gives a 124-pixel list). It is sized from the row
        ' count of dtFormats.
        DDS = DropDownSettings(Me, DDEx, dtFormats, False, txtFormat, txtFind, 1, "", dtFormats.Rows.Count, txtFormat.Left, txtFormat.Bottom + 1, txtFormat.Width + 24, 0, 0, 1, 0, Nothing, Nothing, Nothing, True, 20, False, 1, 20, 1, True, Nothing, Nothing, Nothing, Nothing, 5, 1, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, False, "")
        ' The dropdown is shown only if SetDropDownSettings accepts the settings.
        If DDEx.SetDropDownSettings(DDS) Then NDD.ShowDropDown(DDS)
    End Sub

    Private Sub btnLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLang.Click

        Dim DDEx As New DropDown
        Dim DDS As m_DropDownSettings.s_DropDownSettings
        Dim xColumns As String = ""
        ' This matches the format list but adds six column alignments and widths. Only the second
        ' column gets a width, txtLang.Width + 21: for a 100-pixel box that is 121 pixels inside a
        ' 124-pixel list.
        DDS = DropDownSettings(Me, DDEx, dtLanguages, False, txtLang, txtFind, 1, xColumns, dtLanguages.Rows.Count, txtLang.Left, txtLang.Bottom + 1, txtLang.Width + 24, 0, 0, 1, 0, New HorizontalAlignment() {HorizontalAlignment.Left, HorizontalAlignment.Center, HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Left}, New Integer() {0, txtLang.Width + 21, 0, 0, 0, 0}, Nothing, True, 20, False, 1, 20, 1, True, Nothing, Nothing, Nothing, Nothing, 5, 1, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, False, "")
        If DDEx.SetDropDownSettings(DDS) Then NDD.ShowDropDown(DDS)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' The busy indicator is shown and WorkMode is set before OpenEditForm, so the edit form
        ' opens in add mode.
        Call PlsEnable(FCX, FCY, True, enmColorThemes.Blue)
        WorkMode = eModes.Add
        OpenEditForm()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Copy needs a row to copy from. An empty grid shows the no-data message and no edit form
        ' opens.
        If dgvBooks.Rows.Count = 0 Then
            DataActionMsg(enmDataTypes.NoAccessibleData, enmOperTypes.NOP, enmSuccess.NOP, 1, FCX, FCY)
            Exit Sub
        End If
        Call PlsEnable(FCX, FCY, True, enmColorThemes.Blue)
        WorkMode = eModes.Copy
        OpenEditForm()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Edit has the same empty-grid guard as copy.
        If dgvBooks.Rows.Count = 0 Then
            DataActionMsg(enmDataTypes.NoAccessibleData, enmOperTypes.NOP, enmSuccess.NOP, 1, FCX, FCY)
            Exit Sub
        End If
        Call PlsEnable(FCX, FCY, True, enmColorThemes.Blue)
        WorkMode = eModes.Edit
        OpenEditForm()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        ' Any runtime error jumps to ExitProc, which skips the remaining messages and only
        ' refocuses the grid.
        On Error GoTo ExitProc
        If dgvBooks.Rows.Count = 0 Then
            DataActionMsg(enmDataTypes.NoAccessibleData, enmOperTypes.NOP, enmSuccess.NOP, 1, FCX, FCY)
            Exit Sub
        End If
        ' The grid can have rows with none selected. This is checked separately because
        ' SelectedRows(0) is read below.
        If dgvBooks.SelectedRows.Count = 0 Then
            DataActionMsg(enmDataTypes.NoAccessibleData, enmOperTypes.NOP, enmSuccess.NOP, 1, FCX, FCY)
            Exit Sub
        End If

        ' Only an explicit No cancels; any other answer goes on to the delete.
        Select Case MsgEx(x8(53), enmMsgTypes.mQuestion, FCX, FCY, x8(54), enmColorTheme.Metalic)
            Case enmMsgResult.mNo : Exit Sub
        End Select

        With dgvBooks
            ' Only the first selected row is deleted. On success the list reloads; on failure only
            ' the components are refreshed and the grid is left as it is.
            If DeleteDesc(.SelectedRows(0)) Then
                Call DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.YES, 1, FCX, FCY)
                LoadBooks(eSortBy.None, eSortDir.None, False)
            Else
                Call DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.NO, 1, FCX, FCY)
                SetComponents()
            End If
        End With
ExitProc:
        dgvBooks.Focus()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' The user must confirm only when My list is selected. The form is not disabled before it
        ' closes: Mono does not close a disabled form.
        If optMyList.Checked Then
            ' Any answer other than Yes leaves the form open.
            Select Case MsgEx(x8(57), enmMsgTypes.mQuestion, FCX, FCY, x8(59), enmColorTheme.Metalic)
                Case enmMsgResult.mYes
                    Me.Close()
            End Select
        Else
            Me.Close()
        End If

    End Sub

    Private Sub f_000_Main_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRequests.Click
        ' On the main list, whose books have no owner, the button shows the requests made to this
        ' user. Otherwise it runs the request flow for the selected book.
        If NewListType = eListType.MainList Then
            ViewRequests(sender, e)
        Else
            ' Runtime errors in this branch go to ErrHandler, the same label every refusal jumps
            ' to, so all paths share one cleanup.
            On Error GoTo ErrHandler

            ' The grid stays disabled while the request runs, so the selection cannot change;
            ' ErrHandler enables it again.
            dgvBooks.Enabled = False

            Dim sLogin As String = "",
                lUserID As Integer = 0,
                lBookID As Integer = 0,
                nTransaction As Integer = 0

            Dim DR As DataRow() = Nothing
            Dim DRow As DataRow = Nothing

            If UserID = 0 Then
                MsgEx(x8(69), enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo ErrHandler
            End If

            If dgvBooks.Rows.Count = 0 Then
                DataActionMsg(enmDataTypes.NoAccessibleData, enmOperTypes.NOP, enmSuccess.NOP, 1, FCX, FCY)
                GoTo ErrHandler
            End If

            With dgvBooks.SelectedRows(0).Cells
                ' Val on trimmed cell text turns a blank or non-numeric value into 0, which the
                ' checks below read as no transaction or no owner.
                lUserID = Val(.Item(x8(70)).Value.ToString.Trim)
                lBookID = Val(.Item(x8(71)).Value.ToString.Trim)
                nTransaction = Val(.Item(x8(72)).Value.ToString.Trim)
            End With

            ' The checks run in this order: the book is already in a transaction, the book has no
            ' owner, the book belongs to the current user. Each one shows a warning and stops the
            ' request.
            If nTransaction > 0 Then
                MsgEx(x8(73), enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo ErrHandler
            End If

            If lUserID = 0 Then
                MsgEx(x8(77), enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo ErrHandler
            End If

            If UserID = lUserID Then
                MsgEx(x8(81), enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo ErrHandler
            End If

            ' The busy indicator appears only after the grid checks pass, just before the database
            ' work.
            Call Please(True, x8(499), FCX, FCY, 0, enmColorThemes.Blue, True, True, 5, False, 35, False, False, x8(500), 9.75, FontStyle.Bold)

            If Not OpenDataBase(FCX, FCY) Then GoTo ErrHandler

            ' The owner's ID is appended to a fixed query string; owner 42, for example, appends
            ' "42".
            sTmp = x8(85) & lUserID.ToString
            If Not OpenTable(DT, sTmp, e_ShowMsg.ShowIfError, FCX, FCY, Nothing) Then GoTo ErrHandler

            If DT.Rows.Count = 0 Then
                MsgEx(x8(89), enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo ErrHandler
            End If

            With DT.Rows(0)
                sLogin = .Item(x8(90))
                ' If either numeric field of the owner's row is above 0, the request is refused
                ' and the message names the owner's login.
                If .Item(x8(91)) > 0 OrElse .Item(x8(92)) > 0 Then
                    MsgEx(x8(93) & sLogin & x8(97), enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                    GoTo ErrHandler
                End If
            End With

            ' The table is closed before the confirmation prompt, so nothing stays open while
            ' waiting for the user.
            CloseTable(DT)

            Select Case MsgEx(x8(101) & sLogin & x8(105), enmMsgTypes.mQuestion, FCX, FCY, x8(107), enmColorTheme.Metalic)
                Case enmMsgResult.mNo : GoTo ErrHandler
            End Select

            ' The second query combines requester, owner and book IDs. A row in its result marks
            ' an existing identical request.
            sTmp = x8(109) & UserID.ToString & x8(111) & lUserID.ToString & x8(113) & lBookID.ToString
            If Not OpenTable(DT, sTmp, e_ShowMsg.ShowIfError, FCX, FCY, Nothing) Then GoTo ErrHandler

            DT.TableName = x8(117)

            ' With no match, a row holding requester, owner, book and an empty string is added to
            ' the lookup table and saved through UpdateTable. With a match, the request is refused
            ' as a duplicate.
            If DT.Rows.Count = 0 Then
                DRow = DT.NewRow
                DRow.Item(x8(114)) = UserID
                DRow.Item(x8(115)) = lUserID
                DRow.Item(x8(116)) = lBookID
                DRow.Item(x8(118)) = ""
                DT.Rows.Add(DRow)
                If Not UpdateTable(DT, "", e_ShowMsg.ShowIfError, FCX, FCY, Nothing) Then GoTo ErrHandler
            Else
                MsgEx(x8(119) & sLogin & x8(121), enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo ErrHandler
            End If

            ' GetDateAndTime must run before SaveLog, which records ServerDateAndTime.
            Call GetDateAndTime()

            With dgvBooks.SelectedRows(0).Cells
                ' The log entry takes the owner's login and four trimmed cells of the selected
                ' row.
                SaveLog(1, ServerDateAndTime, sLogin, .Item(x8(137)).Value.ToString.Trim, .Item(x8(138)).Value.ToString.Trim, .Item(x8(139)).Value.ToString.Trim, .Item(x8(140)).Value.ToString.Trim, "")
            End With

            ' The blue busy indicator is hidden, then shown again in the green theme with a
            ' different text.
            Call Please(False, "", Nothing, enmCenterTo.CenterToForm, 0, enmColorThemes.Blue, True, True, 5, False, 35, False, False, x8(141), 9.75, FontStyle.Bold)
            Call Please(True, x8(123), FCX, FCY, 1.5, enmColorThemes.Green, True, True, 5, False, 35, False, False, x8(125), 9.75, FontStyle.Bold)

            ' The setting is written as "1" only after the request row has been saved.
            SaveSetting(x8(127), x8(129), x8(131), "1")

        End If

ErrHandler:
        ' Err is read before On Error Resume Next, because that statement resets Err. Without
        ' this, nErrNumber would always be 0.
        Dim nErrNumber As Integer = Err.Number, sErrDescription As String = Err.Description
        On Error Resume Next
        ' CloseTable runs again because early exits reach this label with the table still open.
        ' Errors from closing twice are ignored.
        CloseTable(DT)
        Call Please(False, "", Nothing, enmCenterTo.CenterToForm, 0, enmColorThemes.Blue, True, True, 5, False, 35, False, False, x8(142), 9.75, FontStyle.Bold)

        ' Refusals that jump here leave Err at 0, so only real runtime errors are reported.
        If nErrNumber Then
            EHandler(x8(133), 0, "", nErrNumber, sErrDescription, FCX, FCY, x8(135), enmColorTheme.Metalic)
            Err.Clear()
        End If

        dgvBooks.Enabled = True

        SetComponents()

        ' The connection is closed on every path, including those that exit before OpenDataBase
        ' runs.
        Call CloseDataBase(DB)

        dgvBooks.Focus()
    End Sub


#End Region

End Class
