''' <summary>
''' Shows a modeless drop-down form next to a bound control and closes it when the user clicks
''' elsewhere or the application loses activation. ShowDropDown subclasses the parent form's window
''' so WndProc sees its activation messages. It also registers a NativeWindowMessageFilter that
''' watches mouse clicks across the application. DropDownVisible gates both WndProc and
''' CloseDropDown. CloseDropDown undoes the setup and raises DropDownClosed, unless an accepted
''' DropDownCancel has set AcceptDropChoice.
''' </summary>
Public Class NativeDropDown
    Inherits NativeWindow

    Const WM_ACTIVATE As Integer = &H6
    Const WM_ACTIVATEAPP As Integer = &H1C
    Const WM_NCACTIVATE As Integer = &H86
    Const KEYEVENTF_KEYUP As Int32 = &H2S

    Private Declare Auto Function SendMessage Lib "user32" (ByVal handle As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
    Private Declare Auto Function PostMessage Lib "user32" (ByVal handle As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    Private WithEvents Filter As NativeWindowMessageFilter = Nothing
    Private WithEvents mDropDownForm As System.Windows.Forms.Form = Nothing

    Private ParentForm As Form = Nothing
    Private DropDownVisible As Boolean = False
    Private AcceptDropChoice As Boolean = False
    Public Event DropDownClosed As DropDownClosedEventHandler
    Public Event DropDownCancel As DropDownCancelEventHandler

    ''' <summary>
    ''' S.Left and S.Top of 0 mean unset. BoundControl coordinates go through the parent form's
    ''' PointToScreen, so they are read as parent-client coordinates. An error jumps to L0 and
    ''' leaves the drop-down as far as it got.
    ''' </summary>
    Public Sub ShowDropDown(ByRef S As s_DropDownSettings)
        Dim L1 As Integer

        On Error GoTo L0
        ParentForm = S.ParentForm
        Call ReleaseHandle()
        AssignHandle(ParentForm.Handle)
        Call Application.AddMessageFilter(Filter)
        With S.DropDownForm
            .StartPosition = FormStartPosition.Manual
            ' With the defaults (RowHeight 20, MaxRows 8, HeadersHeight 0) this is 160. That gives
            ' a height of 160+20+2=182 above the control, or 1+20+2+160=183 below it.
            L1 = S.RowHeight * S.MaxRows + S.HeadersHeight
            If S.Above Then
                .Height = L1 + S.TextPanelHeight + 2
                ' Above the control, S.Top is used only when S.Left is also non-zero; otherwise
                ' the form ends Distance pixels above the control.
                If S.Top = 0 Then
                    If S.Left = 0 Then
                        .Location = ParentForm.PointToScreen(New Point(S.BoundControl.Left, S.BoundControl.Top - S.Distance - .Height))
                    Else
                        .Location = ParentForm.PointToScreen(New Point(S.Left, S.BoundControl.Top - S.Distance - .Height))
                    End If
                Else
                    If S.Left = 0 Then
                        .Location = ParentForm.PointToScreen(New Point(S.BoundControl.Left, S.BoundControl.Top - S.Distance - .Height))
                    Else
                        .Location = ParentForm.PointToScreen(New Point(S.Left, S.Top))
                    End If
                End If
            Else
                .Height = S.TextPanelTop + S.TextPanelHeight + 2 + L1
                If S.Top = 0 Then
                    If S.Left = 0 Then
                        ' A control at Top 50 with Height 22 and Distance 1 puts the form's top at
                        ' client y 73.
                        .Location = ParentForm.PointToScreen(New Point(S.BoundControl.Left, S.BoundControl.Top + S.Distance + S.BoundControl.Height))
                    Else
                        .Location = ParentForm.PointToScreen(New Point(S.Left, S.BoundControl.Top + S.Distance + S.BoundControl.Height))
                    End If
                Else
                    If S.Left = 0 Then
                        .Location = ParentForm.PointToScreen(New Point(S.BoundControl.Left, S.Top))
                    Else
                        .Location = S.ParentForm.PointToScreen(New Point(S.Left, S.Top))
                    End If
                End If
            End If
        End With
        mDropDownForm = S.DropDownForm
        Call S.ParentForm.AddOwnedForm(S.DropDownForm)
        ' Set before Show so that activation messages caused by Show and Activate already get
        ' WndProc's handling.
        DropDownVisible = True
        Call S.DropDownForm.Show()
        Call S.DropDownForm.Activate()
        ' Where user32 lacks keybd_event (Mono), the keys are skipped; Focus below moves the focus.
        On Error Resume Next
        ' Right after Activate this synthesizes key 9 down and up, then key 16 down, key 9 down
        ' and up, and key 16 up.
        Dim keyVal As Byte
        keyVal = 9
        Call keybd_event(keyVal, 0, CInt(0), CInt(0))
        Call keybd_event(keyVal, 0, CInt(KEYEVENTF_KEYUP), CInt(0))

        keyVal = 16
        Call keybd_event(keyVal, 0, CInt(0), CInt(0))

        keyVal = 9
        Call keybd_event(keyVal, 0, CInt(0), CInt(0))
        Call keybd_event(keyVal, 0, CInt(KEYEVENTF_KEYUP), CInt(0))

        keyVal = 16
        Call keybd_event(keyVal, 0, CInt(KEYEVENTF_KEYUP), CInt(0))
        On Error GoTo L0
        ' Set last, because the filter ignores clicks while its DropDownForm is Nothing.
        Filter.DropDownForm = S.DropDownForm
        Call S.DropDownForm.Focus()
L0:
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Call MyBase.WndProc(m)
        If Not DropDownVisible Then Exit Sub

        If RealChoice Then Call CloseDropDown()
        If m.Msg = WM_NCACTIVATE Then
            ' wParam 0 means the parent's frame is about to be drawn inactive. Answering with 1
            ' keeps it drawn active while focus is in the drop-down.
            If m.WParam.Equals(IntPtr.Zero) Then
                Call SendMessage(Me.Handle, WM_NCACTIVATE, 1, IntPtr.Zero)
            End If
        ElseIf m.Msg = WM_ACTIVATEAPP Then
            ' On application deactivation the drop-down closes first. The posted inactive
            ' WM_NCACTIVATE later passes through unaltered because DropDownVisible is then False.
            If m.WParam.Equals(IntPtr.Zero) Then
                Call CloseDropDown()
                Call PostMessage(Me.Handle, WM_NCACTIVATE, 0, IntPtr.Zero)
            End If
        End If
    End Sub

    Public Sub CloseDropDown()
        If Not DropDownVisible Then Exit Sub
        ' AcceptDropChoice suppresses the event for this one close only.
        If Not AcceptDropChoice Then Call OnDropDownClosed(New DropDownClosedEventArgs(mDropDownForm))
        AcceptDropChoice = False

        Call ParentForm.RemoveOwnedForm(mDropDownForm)
        ' Cleared before Close, so messages from closing and reactivating the parent bypass
        ' WndProc's handling. A repeated CloseDropDown also returns at once.
        DropDownVisible = False
        Call mDropDownForm.Close()

        Call Application.RemoveMessageFilter(Filter)
        Call ParentForm.Activate()
        mDropDownForm = Nothing
        ParentForm = Nothing

    End Sub

    Protected Sub OnDropDownClosed(ByVal e As DropDownClosedEventArgs)
        RaiseEvent DropDownClosed(Me, e)
    End Sub

    Protected Sub OnDropDownCancel(ByVal e As DropDownCancelEventArgs)
        RaiseEvent DropDownCancel(Me, e)
        If Not e.Cancel Then AcceptDropChoice = True
    End Sub

    Public Sub New()
        Filter = New NativeWindowMessageFilter(Me)
    End Sub
End Class
