Public Class f_999_StopWork
    Public MsgTxt As String = ""
    ' Texts that are only shown: each holds its own name.
    Private Const c_Msg_Commerciale_EC As String = "c_Msg_Commerciale_EC"
    Private Const c_Info_IsOver As String = "c_Info_IsOver"
#If EvalVersion = 0 Then
    Private ChangeTime As Short = 89
#End If
    Private Sub f_999_StopWork_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MsgTxt.Length = 0 Then
            sTmp = c_Msg_Commerciale_EC
            txtMsg.Text = sTmp
        Else
            txtMsg.Text = MsgTxt
        End If
        Text = Application.ProductName.ToUpper & c_Info_IsOver
        SetFormPosition(Me, 0, 0)
        tmrExit.Start()
        tmrTime.Start()
        btnOK.Select()
    End Sub

    ' The main form is enabled before it is closed and this screen closes with it: under Mono a form that this
    ' modal screen disables ignores Close, and the screen outlives its owner.
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Both timers stop first so no tick calls Close again.
        tmrExit.Stop()
        tmrTime.Stop()
        f_000_Main.Enabled = True
        f_000_Main.Close()
        Me.Close()
    End Sub

    Private Sub tmrExit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrExit.Tick
        f_000_Main.Enabled = True
        f_000_Main.Close()
        Me.Close()
    End Sub

    Private Sub tmrTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTime.Tick
#If EvalVersion = 0 Then
        ' The display starts at 90 and counts to 0. tmrExit closes the main form after 90000 ms
        ' either way.
        ChangeTime -= 1
        If ChangeTime = 0 Then tmrTime.Stop()
        lblTime.Text = ChangeTime.ToString
        ' lblTime autosizes, so lblSec follows its changing width.
        lblSec.Left = lblTime.Left + lblTime.Width
#End If
    End Sub
End Class
