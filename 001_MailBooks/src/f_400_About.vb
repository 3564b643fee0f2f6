' About dialog that fills its version and about-text labels from NameMe on load. Its buttons close
' the form, hand payment links to Process.Start, open a help topic from a file under StartPath, or
' show an information message.
Imports System.Windows.Forms

Public Class f_400_About

    Private Sub f_400_About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any error while filling the labels closes the dialog instead of leaving it partly
        ' filled.
        On Error GoTo ErrHnd
        L2.Text = NameMe.VersionPrefix & Me.ProductVersion
        sTmp = NameMe.AboutText
        L6.Text = sTmp
Exit Sub
ErrHnd:
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


    Private Sub btnPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPay.Click
        Try

            System.Diagnostics.Process.Start(NameMe.PayUrl)

        Catch ex As Exception
            ' Inside the Catch, Err still carries the exception's number and description, so
            ' EHandler can report them.
            EHandler(NameMe.PayErrorText, 0, "", Err.Number, Err.Description, FCX, FCY, "", enmColorTheme.Metalic)

        End Try
    End Sub

    Private Sub btnHowTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHowTo.Click
        ' Errors here are suppressed, so a help failure just shows nothing.
        On Error Resume Next
        Dim sFile As String
        sFile = StartPath & NameMe.HelpFileName
        ' A missing help file is skipped without any message.
        If FileExists(sFile) Then
            Help.ShowHelp(Me, sFile, HelpNavigator.TopicId, NameMe.HelpTopic)
        End If
        On Error GoTo 0
    End Sub

    Private Sub btnPayPal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPayPal.Click
        System.Diagnostics.Process.Start(NameMe.PayPalUrl)
    End Sub


    Private Sub btnEasyPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEasyPay.Click
        MsgEx(NameMe.EasyPayInfo, enmMsgTypes.mInfo, FCX, FCY, "", enmColorTheme.Metalic)
    End Sub
End Class
