''' <summary>
''' Application-wide message filter that cancels the drop-down when any mouse button is pressed
''' outside it. PreFilterMessage acts only while DropDownForm is set and always returns False, so
''' the click still reaches its target. Unless a DropDownCancel handler sets Cancel, it closes the
''' drop-down through its owning NativeDropDown and disposes the form. It then clears DropDownForm
''' so later clicks are ignored.
''' </summary>
Public Class NativeWindowMessageFilter
    Implements IMessageFilter

    Const WM_LBUTTONDOWN As Integer = &H201
    Const WM_RBUTTONDOWN As Integer = &H204
    Const WM_MBUTTONDOWN As Integer = &H207

    Const WM_NCLBUTTONDOWN As Integer = &HA1
    Const WM_NCRBUTTONDOWN As Integer = &HA4
    Const WM_NCMBUTTONDOWN As Integer = &HA7


    Public Event DropDownCancel As DropDownCancelEventHandler
    Private mDropDownForm As System.Windows.Forms.Form = Nothing
    Private Owner As NativeDropDown = Nothing

    Public Sub New(ByVal Owner As NativeDropDown)
        Me.Owner = Owner
    End Sub

    Public Property DropDownForm() As Form
        Get
            Return mDropDownForm
        End Get
        Set(ByVal value As Form)
            mDropDownForm = value
        End Set
    End Property

    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        If Not DropDownForm Is Nothing Then
            Select Case m.Msg
                Case WM_LBUTTONDOWN, WM_RBUTTONDOWN, WM_MBUTTONDOWN, WM_NCLBUTTONDOWN, WM_NCRBUTTONDOWN, WM_NCMBUTTONDOWN
                    Call HandleMouseButtonDownMessage()
            End Select
        End If
        Return False
    End Function

    Private Sub HandleMouseButtonDownMessage()
        Dim cursorPosition As Point = Cursor.Position
        ' Cursor.Position and a top-level form's Bounds are both in screen coordinates. A form at
        ' (100,200) sized 300x183 treats a click at y 390 as outside.
        If Not DropDownForm.Bounds.Contains(cursorPosition) Then
            OnCancelDropDown(New DropDownCancelEventArgs(DropDownForm, cursorPosition))
        End If
    End Sub

    Protected Sub OnCancelDropDown(ByVal e As DropDownCancelEventArgs)
        RaiseEvent DropDownCancel(Me, e)
        If Not e.Cancel Then
            Call Owner.CloseDropDown()
            Call DropDownForm.Dispose()
            DropDownForm = Nothing
        End If
    End Sub
End Class
