Imports System.Net.Mail

''' <summary>
''' Registration and sign-in dialog that checks what the user types, then creates a new row in the
''' Users table or updates the current user's row, keeping the session in the shared m_Common
''' fields. IsReg and the CX/CY position are set by the caller before the form loads. When IsReg is
''' False the dialog is titled for registration, and closing it without saving clears the user ID.
''' btnOK_Click does the work: it copies the previous m_Common user values, writes the typed values
''' over them, and puts the copies back on any failed path through its ErrorExit label.
''' </summary>
Public Class f_010_Login
    Inherits RForm

    ''' <summary>
    ''' Screen coordinates passed to SetFormPosition in Form_Load, so they must be set before the
    ''' form is shown.
    ''' </summary>
    Public CX As Integer = 0
    Public CY As Integer = 0

    ''' <summary>
    ''' False means the dialog registers a new user. Form_Load then sets the registration caption,
    ''' and closing the dialog resets m_Common.UserID to 0.
    ''' </summary>
    Public IsReg As Boolean = False

    Private Sub Form_CloseBox_Click() Handles Me.CloseBoxClick
        ' Leaving without saving cancels a registration: the shared user ID is reset to 0 and the
        ' three boxes are emptied. In the registered case the form just closes and the session is
        ' left as it was.
        If Not IsReg Then
            m_Common.UserID = 0
            txtUserName.Text = ""
            txtUserPass.Text = ""
            txtMail.Text = ""
            Me.Close()
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsReg Then
            Me.Text = "Регистрация"
            btnOK.Text = "Запиши"
        End If
        ' Each text box accepts only the character set held in m_Common for that field.
        txtUserName.AllowedSimbols = m_Common.UserNameSimbols

        txtUserPass.AllowedSimbols = m_Common.UserPassSimbols

        txtMail.AllowedSimbols = m_Common.UserMailSimbols

        ms_GeneralFunctions.SetFormPosition(Me, Me.CX, Me.CY)
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Turns off the shared please-wait display before the first box gets focus.
        Call m_Messages.PlsDisable()
        txtUserName.Focus()
    End Sub

    Private Sub txtUserName_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserName.KeyPress
        ' Enter moves focus down the chain name → password → e-mail, and only when the earlier
        ' boxes are not empty.
        If txtUserName.Text.Length > 0 AndAlso e.KeyChar = Chr(13) Then _
        Call txtUserPass.Focus()
    End Sub

    Private Sub txtUserPass_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserPass.KeyPress
        If txtUserPass.TextLength > 0 AndAlso txtUserName.TextLength > 0 AndAlso e.KeyChar = Chr(13) Then _
        Call txtMail.Focus()
    End Sub

    Private Sub txtMail_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMail.KeyPress
        ' Enter here closes the form directly. It does not run btnOK_Click, so nothing is checked
        ' or saved.
        If txtUserPass.TextLength > 0 AndAlso txtUserName.TextLength > 0 AndAlso txtMail.TextLength > 0 AndAlso e.KeyChar = Chr(13) Then _
        Call Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' The Exit button acts exactly like the title-bar close box.
        Call Form_CloseBox_Click()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Any runtime error jumps to ErrorExit, which puts back the m_Common user values copied
        ' below.
        On Error GoTo ErrorExit
        Dim MsgCaption As String = "Регистрация"
        Dim DataRows() As DataRow = Nothing
        Dim TmpUserName As String = m_Common.UserName
        Dim TmpUserPass As String = m_Common.UserPass
        Dim TmpUserMail As String = m_Common.UserMail
        Dim TmpDeCryptPass As String = ""
        Dim TmpDeCryptEmail As String = ""
        m_Common.UserName = txtUserName.Text.Trim
        m_Common.UserPass = txtUserPass.Text.Trim
        m_Common.UserMail = txtMail.Text.Trim
        ' An empty field only shows a notice and focuses the box. Control then falls through to
        ' ErrorExit, so the previous session values come back.
        If m_Common.UserName.Length = 0 Then
            m_Messages.DataActionMsg(m_Messages.enmDataTypes.NoInputData, m_Messages.enmOperTypes.NOP, m_Messages.enmSuccess.NOP, 1.0!, FCX, FCY)
            txtUserName.Focus()
        ElseIf m_Common.UserPass.Length = 0 Then
            m_Messages.DataActionMsg(m_Messages.enmDataTypes.NoInputData, m_Messages.enmOperTypes.NOP, m_Messages.enmSuccess.NOP, 1.0!, FCX, FCY)
            txtUserPass.Focus()
        ElseIf m_Common.UserMail.Length = 0 Then
            m_Messages.DataActionMsg(m_Messages.enmDataTypes.NoInputData, m_Messages.enmOperTypes.NOP, m_Messages.enmSuccess.NOP, 1.0!, FCX, FCY)
            txtMail.Focus()
        Else
            ' No user ID yet. If the typed name already exists (compared in upper case, with
            ' single quotes doubled for the SQL literal), the user is signed in instead of
            ' registered.
            If m_Common.UserID = Nothing Then
                m_Common.sTmp = "SELECT * FROM Users WHERE UpCUserName = '" & m_Common.UserName.ToUpper.Replace("'", "''") & "'"
                If Not m_Common.OpenTable(m_Common.DT, m_Common.sTmp, m_Messages.e_ShowMsg.NOP, FCX, FCY, Nothing) Then GoTo ErrorExit
                If m_Common.DT.Rows.Count > 0 Then
                    TmpDeCryptPass = ms_Crypto.DeCryptor(CStr(m_Common.DT.Rows(0)("UserPass")), m_Common.CryptoKey)
                    TmpDeCryptEmail = ms_Crypto.DeCryptor(CStr(m_Common.DT.Rows(0)("UserEMail")), m_Common.CryptoKey)
                    ' Only the first matching row counts. Its stored password and e-mail are
                    ' decrypted and both must equal the typed values exactly before its Id is
                    ' taken and the data saved.
                    If m_Common.UserPass = TmpDeCryptPass AndAlso m_Common.UserMail = TmpDeCryptEmail Then
                        m_Common.UserID = CInt(m_Common.DT.Rows(0)("Id"))
                        m_Common.SaveRegData()
                        GoTo JustBegin
                    Else
                        ' The name is taken but the credentials differ, so the user is warned and
                        ' the session values are restored.
                        m_Messages.MsgEx("Вече има регистрирана потребител с имена " & txtUserName.Text & "." & vbCrLf & _
                        "С актуалната парола ли искате да продължите?" & vbCrLf & _
                        "В програмата ще работите като регистриран потребител." & vbCrLf & _
                        "Ако отговорът е НЕ можете да се регистрирате с друго същото име.", _
                        m_Messages.enmMsgTypes.mWarning, FCX, FCY, MsgCaption, enmColorTheme.Metalic)
                        txtUserPass.Focus()
                        GoTo ErrorExit
                    End If
                End If
            End If
            ' Password rule: at least 6 characters, and at least one character from each of the
            ' three sample sets in m_Common. For example, "abc123" fails because it has nothing
            ' from LetterBSample, if that set holds the capitals the message lists.
            If m_Common.UserPass.Length < 6 Then
                m_Messages.MsgEx("Паролата трябва да бъде минимум от 6 (шест) знака.", _
                m_Messages.enmMsgTypes.mWarning, FCX, FCY, MsgCaption, enmColorTheme.Metalic)
                txtUserPass.Focus()
                GoTo ErrorExit
            Else
                Dim sChar As String = ""
                Dim LetterB As Boolean = False
                Dim LetterS As Boolean = False
                Dim DigitB As Boolean = False
                For k As Integer = 1 To m_Common.UserPass.Length
                    sChar = Mid(m_Common.UserPass, k, 1)
                    If InStr(m_Common.LetterBSample, sChar) > 0 Then _
                    LetterB = True
                    If InStr(m_Common.LetterSSample, sChar) > 0 Then _
                    LetterS = True
                    If InStr(m_Common.DigitSample, sChar) > 0 Then _
                    DigitB = True
                Next
                If LetterB = False OrElse LetterS = False OrElse DigitB = False Then
                    m_Messages.MsgEx("Паролата трябва да съдържа малки (a,b,c...) и големи (A,B,C...) латински букви и цифри (0,1,2,...).", _
                    m_Messages.enmMsgTypes.mWarning, FCX, FCY, MsgCaption, enmColorTheme.Metalic)
                    txtUserPass.Focus()
                    GoTo ErrorExit
                Else
                    ' The untrimmed box text is checked, while the trimmed copy is what gets
                    ' stored.
                    If Not ValidEmail(txtMail.Text) Then
                        m_Messages.MsgEx("Невалиден адрес на ел.поща.", _
                        m_Messages.enmMsgTypes.mWarning, FCX, FCY, MsgCaption, enmColorTheme.Metalic)
                        txtMail.Focus()
                        GoTo ErrorExit
                    Else
                        Dim CountIterat As Integer = 0
                        Dim Tmp_ID As Integer = 0
                        Dim mRow As DataRow = Nothing
                        ' New user. The Id is max(Id)+1, or 1 when the table is empty or max
                        ' returns NULL. An empty Users table therefore gives Id 1, and a table
                        ' whose highest Id is 7 gives 8.
                        If m_Common.UserID = Nothing Then
CreateUser:
                            If m_Common.UserID = Nothing Then
                                m_Common.sTmp = "SELECT max(Id) AS MaxID FROM Users"
                                If Not m_Common.OpenTable(m_Common.DT, m_Common.sTmp, m_Messages.e_ShowMsg.NOP, FCX, FCY, Nothing) Then GoTo ErrorExit
                                If m_Common.DT.Rows.Count = 0 OrElse IsDBNull(m_Common.DT.Rows(0)("MaxID")) Then
                                    Tmp_ID = 1
                                Else
                                    Tmp_ID = CInt(m_Common.DT.Rows(0)("MaxID") + 1)
                                End If
                                If Tmp_ID = 0 Then GoTo ErrorExit
                                Call m_Common.CloseTable(m_Common.DT)
                                ' Id = 0 is queried only to get the table's columns in an empty
                                ' DataTable. The new row is then added to it and saved through
                                ' UpdateTable.
                                m_Common.sTmp = "SELECT * FROM Users WHERE Id = 0"
                                If Not m_Common.OpenTable(m_Common.DT, m_Common.sTmp, m_Messages.e_ShowMsg.NOP, FCX, FCY, Nothing) Then GoTo ErrorExit
                                m_Common.DT.TableName = "Users"
                                mRow = m_Common.DT.NewRow
                                mRow("Id") = Tmp_ID
                                mRow("UserName") = m_Common.UserName
                                mRow("UserPass") = ms_Crypto.EnCryptor(m_Common.UserPass, m_Common.CryptoKey)
                                mRow("UserEMail") = ms_Crypto.EnCryptor(m_Common.UserMail, m_Common.CryptoKey)
                                mRow("IsManager") = 0
                                m_Common.DT.Rows.Add(mRow)
                                If m_Common.UpdateTable(m_Common.DT, "", m_Messages.e_ShowMsg.NOP, FCX, FCY, Nothing) Then
                                    m_Common.UserID = Tmp_ID
                                    m_Common.SaveRegData()
                                Else
                                    ' CountIterat is declared before the CreateUser label, so
                                    ' retries do not reset it. A new Id is computed on each try,
                                    ' and the eleventh failed save ends the loop.
                                    CountIterat = CountIterat + 1
                                    If CountIterat > 10 Then
                                        MsgEx("Неуспешен запис в базата данни.", _
                                              m_Messages.enmMsgTypes.mWarning, FCX, FCY, MsgCaption, enmColorTheme.Metalic)
                                        ' After giving up, the session is cleared and control
                                        ' jumps to CloseAndExit, skipping ErrorExit so the cleared
                                        ' values stay.
                                        m_Common.UserID = Nothing
                                        m_Common.UserName = ""
                                        m_Common.UserPass = ""
                                        m_Common.UserMail = ""
                                        GoTo CloseAndExit
                                    Else
                                        GoTo CreateUser
                                    End If
                                End If
                            End If
                        Else
                            MsgCaption = "Влизане"
                            ' Existing session: the user's row is reloaded by its numeric Id to
                            ' change name, password or e-mail.
                            m_Common.sTmp = "SELECT * FROM Users WHERE Id = " & m_Common.UserID.ToString()
                            If Not m_Common.OpenTable(m_Common.DT, m_Common.sTmp, m_Messages.e_ShowMsg.NOP, FCX, FCY, Nothing) Then GoTo ErrorExit
                            If m_Common.DT.Rows.Count = 0 Then
                                m_Messages.MsgEx("Невалиден код на потребителят.", _
                                m_Messages.enmMsgTypes.mWarning, FCX, FCY, MsgCaption, enmColorTheme.Metalic)
                                GoTo ErrorExit
                            Else
                                m_Common.DT.TableName = "Users"
                                With m_Common.DT.Rows(0)
                                    ' The row is edited only if its upper-case name matches the
                                    ' name the session held before this click.
                                    If UCase(.Item("UpCUserName")) = TmpUserName.ToUpper Then
                                        ' The Tmp…DeCrypt variables are reused here to hold the
                                        ' newly encrypted values.
                                        TmpDeCryptPass = ms_Crypto.EnCryptor(m_Common.UserPass, m_Common.CryptoKey)
                                        TmpDeCryptEmail = ms_Crypto.EnCryptor(m_Common.UserMail, m_Common.CryptoKey)
                                        .BeginEdit()
                                        .Item("UserName") = m_Common.UserName
                                        .Item("UserPass") = TmpDeCryptPass
                                        .Item("UserEMail") = TmpDeCryptEmail
                                        .EndEdit()
                                        If m_Common.UpdateTable(m_Common.DT, "", m_Messages.e_ShowMsg.YES, Nothing, 0, Nothing) Then
                                            m_Common.SaveRegData()
                                            ' After a successful save, the main form's caption is
                                            ' rebuilt to show the version and the new user name.
                                            m_Common.sTmp = "Turbo Books Data Manager - ред.  " & Chr(150) & _
                                            " " & Me.ProductVersion & "  [" & m_Common.UserName & "]"
                                            f_000_Main.Text = m_Common.sTmp
                                        Else
                                            MsgEx("Грешка при промяна.", _
                                            m_Messages.enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                                            GoTo ErrorExit
                                        End If
                                    Else
                                        MsgEx("Няма регистриран потребителски код!" & vbCrLf & "Програмата ще се затвори.", _
                                        m_Messages.enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                                        ' The stored name does not match the session. LastUpdate
                                        ' is stamped, the saved registration is cleared and the
                                        ' application exits.
                                        m_Common.sTmp = "UPDATE Users SET LastUpdate = getdate() WHERE Id = " & m_Common.UserID.ToString()
                                        Call m_Common.ExecuteNonQueryCommand(m_Common.sTmp, Nothing, 0)
                                        m_Common.UserID = Nothing
                                        m_Common.UserName = ""
                                        m_Common.UserPass = ""
                                        m_Common.UserMail = ""
                                        m_Common.SaveRegData()
                                        Application.Exit()
                                        GoTo CloseAndExit
                                    End If
                                End With
                            End If
                        End If
JustBegin:
                        ' A success notice appears only when a positive user ID was set, by either
                        ' sign-in or creation.
                        If m_Common.UserID > 0 Then _
                        m_Messages.DataActionMsg(m_Messages.enmDataTypes.Data, m_Messages.enmOperTypes.WRITE, m_Messages.enmSuccess.YES, 1.0!, FCX, FCY)
' Shared success exit: it releases DT, closes the dialog and returns before ErrorExit could undo
' the new session values.
CloseAndExit:
                        Call m_Common.CloseTable(m_Common.DT)
                        Call Me.Close()
                        Exit Sub
                    End If
                End If
            End If
        End If
' Reached by GoTo, by a runtime error or by falling through from a failed check. It puts back the
' pre-click session values and releases DT.
ErrorExit:
        m_Common.UserName = TmpUserName
        m_Common.UserPass = TmpUserPass
        m_Common.UserMail = TmpUserMail
        Call m_Common.CloseTable(m_Common.DT)
    End Sub

    ''' <summary>
    ''' MailAddress parses the address and throws on a bad format. Any exception counts as invalid,
    ''' and the parsed object is not used.
    ''' </summary>
    Private Function ValidEmail(ByVal emailAddress As String) As Boolean
        Try
            Dim newAddress As New MailAddress(emailAddress)
        Catch
            Return False
        End Try
        Return True
    End Function

    Private Sub chkShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShow.Click
        ' The check box switches the password box between masked and plain text.
        If chkShow.Checked Then
            txtUserPass.UseSystemPasswordChar = False
        Else
            txtUserPass.UseSystemPasswordChar = True
        End If
    End Sub

End Class
