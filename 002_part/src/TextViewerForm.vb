' A Windows Forms dialog that shows RTF markup, plain text, or the RTF contents of a file in a
' rich text box. It is configured by setting its Friend fields before it loads. The Load handler
' sizes and positions the window, fills the prompt label and the text, optionally protects the
' text, and places the caret. Any error during Load closes the form. Clicking a link starts it as
' a process, and focus moves to the close button once the form is shown.
Option Strict On
Option Explicit On

Public Class TextViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TextType picks the branch in Load: RTF and TXT treat TextOrFileName as the content itself,
    ''' while any other value treats it as the path of a file read as RTF.
    ''' </summary>
    Friend TextType As MailBooks.e_TxtType = MailBooks.e_TxtType.RTF
    Friend CX As Integer = 0
    Friend CY As Integer = 0
    ''' <summary>
    ''' A value of 0 or less keeps the designer size, and any size is then clipped to the screen
    ''' working area.
    ''' </summary>
    Friend WidthForm As Integer = 0
    Friend HeightForm As Integer = 0
    Friend Prompt As String = ""
    Friend PromptAlign As HorizontalAlignment = HorizontalAlignment.Center
    Friend PromptFont As System.Drawing.Font = Nothing
    Friend TextOrFileName As String = ""
    Friend TextFont As System.Drawing.Font = Nothing
    Friend Title As String = ""
    Friend TextProtect As Boolean = True
    Friend CaretToEnd As Boolean = False
    Private Sub me_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error GoTo L1
        Dim screenSize As Size = My.Computer.Screen.WorkingArea.Size
        If WidthForm > 0 Then Me.Width = WidthForm
        If Me.Width > screenSize.Width Then Me.Width = screenSize.Width
        If HeightForm > 0 Then Me.Height = HeightForm
        If Me.Height > screenSize.Height Then Me.Height = screenSize.Height
        If CX = 0 Then
            Me.Left = (screenSize.Width - Me.Width) \ 2
        Else
            ' With CX set, Left is (CX - Width) \ 2, so CX 1000 and a width of 600 give Left 200.
            Me.Left = (CX - Me.Width) \ 2
        End If
        If CY = 0 Then
            Me.Top = (screenSize.Height - Me.Height) \ 2
        Else
            Me.Top = (CY - Me.Height) \ 2
        End If
        If PromptFont IsNot Nothing Then PromptLabel.Font = PromptFont
        PromptLabel.Text = Prompt
        PromptLabel.TextAlign = If(PromptAlign = HorizontalAlignment.Left, System.Drawing.ContentAlignment.TopLeft, If(PromptAlign = HorizontalAlignment.Right, System.Drawing.ContentAlignment.TopRight, System.Drawing.ContentAlignment.TopCenter))
        If Title.Length > 0 Then Me.Text = Title
        If TextType = MailBooks.e_TxtType.RTF Then
            TextView.Rtf = TextOrFileName
        ElseIf TextType = MailBooks.e_TxtType.TXT Then
            If TextFont Is Nothing Then TextFont = AppState.CreateFont("Tahoma", 9.75!, False, False, False, False)
            TextView.Font = TextFont
            TextView.Text = TextOrFileName
        Else
            If My.Computer.FileSystem.FileExists(TextOrFileName) = False Then
                MsgBox("File " & TextOrFileName, MsgBoxStyle.Information, "Infomation")
                Close() : Exit Sub
            End If
            TextView.Rtf = My.Computer.FileSystem.ReadAllText(TextOrFileName, System.Text.Encoding.Default)
        End If
        ' Protecting the whole text blocks edits while keeping it selectable; deselecting
        ' afterwards leaves nothing highlighted.
        If TextProtect Then
            TextView.SelectAll()
            TextView.SelectionProtected = True
            TextView.DeselectAll()
        End If
        If CaretToEnd Then
            TextView.SelectionStart = TextView.TextLength + 1
        Else
            TextView.SelectionStart = 1
            TextView.SelectionLength = 0
            TextView.SelectionStart = 0
        End If
        Me.BringToFront()
        Exit Sub
L1:
        Close()
    End Sub
    Private Sub OK_Button(sender As Object, e As EventArgs) Handles CloseButton.Click
        Close()
    End Sub
    Private Sub TextView_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles TextView.LinkClicked
        On Error Resume Next
        ' A link that fails to start is ignored without any message.
        System.Diagnostics.Process.Start(e.LinkText)
        On Error GoTo 0
    End Sub
    Private Sub me_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        CloseButton.Focus()
    End Sub
End Class
