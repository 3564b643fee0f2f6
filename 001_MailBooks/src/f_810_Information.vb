''' <summary>
''' Shows a text in a rich-text box under a prompt label, set up through the Friend fields that the
''' caller fills before the form loads. On Load the form size is clamped to the screen working area,
''' and TextType picks RTF, plain text or the RTF content of a UTF-8 file. When HoldTime exceeds 4,
''' btnExit stays disabled while tmrHold counts down on the prompt. Clicked links are started as
''' processes.
''' </summary>
Public Class f_810_Information

    Friend TextType As e_TxtType = e_TxtType.RTF
    Friend TextOrFileName As String = ""
    Friend Title As String = ""
    Friend Prompt As String = ""
    Friend CX As Integer = 0
    Friend CY As Integer = 0
    Friend PromptAlign As HorizontalAlignment = Windows.Forms.HorizontalAlignment.Center

    Friend WidthForm As Integer = 0
    Friend HeightForm As Integer = 0

    Friend PromptFont As Font = Nothing
    Friend TextFont As Font = Nothing
    Friend TextProtect As Boolean = True
    Friend OnTop As Boolean = False
    Friend InfoColorTheme As enmColorTheme = enmColorTheme.Metalic

    ''' <summary>
    ''' Only values above 4 start the countdown. For example, 10 shows 9 down to 1 on successive
    ''' ticks and enables btnExit on the tenth tick.
    ''' </summary>
    Friend HoldTime As Integer = 0
    Friend HoldSec As Integer = 0
    Friend PromptText As String = c_Info_PrimaDiChiudere

    Private Sub InfoAfterLoadForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error GoTo err_Form
        Dim ltSize As New Size

        ltSize = My.Computer.Screen.WorkingArea.Size
        If WidthForm > 0 Then
            Width = WidthForm
        End If
        ' A size larger than the working area is cut to it, and the designer size is clamped the
        ' same way when WidthForm or HeightForm is 0.
        If Width > ltSize.Width Then Width = ltSize.Width
        If HeightForm > 0 Then
            Height = HeightForm
        End If
        If Height > ltSize.Height Then Height = ltSize.Height

        ' Zero means the centre of the working area, so a width of 1920 gives FCX 960. FCX and FCY
        ' are only passed on to MsgEx here.
        If CX = 0 Then
            FCX = ltSize.Width \ 2
        Else
            FCX = CX
        End If

        If CY = 0 Then
            FCY = ltSize.Height \ 2
        Else
            FCY = CY
        End If

        If HoldTime > 4 Then
            lblPrompt.Text = PromptText & HoldTime.ToString & c_Info_Secondi
            lblPrompt.ForeColor = Color.Red
            btnExit.Enabled = False
            tmrHold.Start()
        Else
            If Not PromptFont Is Nothing Then lblPrompt.Font = PromptFont
            lblPrompt.Text = Prompt
            lblPrompt.TextAlign = PromptAlign
        End If
        If Title.Length > 0 Then Text = Title

        If InfoColorTheme <> enmColorTheme.Metalic Then
            ColorTheme = InfoColorTheme
        End If

        If TextType = e_TxtType.RTF Then
            RTB.Rtf = TextOrFileName
        ElseIf TextType = e_TxtType.TXT Then
            If TextFont Is Nothing Then
                TextFont = GetNewFont("Lucida Console", 9.75, False, False, False, False)
            End If
            RTB.Font = TextFont
            RTB.Text = TextOrFileName
        Else
            ' Any other TextType treats the string as a path. A missing file warns and jumps to
            ' err_Form, which closes the form during Load.
            If Not My.Computer.FileSystem.FileExists(TextOrFileName) Then
                MsgEx("Il file " & TextOrFileName, m_Messages.enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo err_Form
            Else
                RTB.Rtf = My.Computer.FileSystem.ReadAllText(TextOrFileName, System.Text.Encoding.UTF8)
            End If

        End If
        ' Protecting a full selection blocks edits but keeps the text selectable. DeselectAll
        ' drops the selection that SelectAll left.
        If TextProtect = True Then
            RTB.SelectAll()
            RTB.SelectionProtected = True
            RTB.DeselectAll()
        End If
        BringToFront()
        Exit Sub

err_Form:
        Close()
    End Sub

    Private Sub f_810_Information_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If OnTop Then TopMost = OnTop
    End Sub

    Private Sub tmrHold_Tick(sender As Object, e As EventArgs) Handles tmrHold.Tick
        ' Stopping first and restarting only while time remains lets the countdown end itself at
        ' zero.
        tmrHold.Stop()
        HoldTime -= 1
        If HoldTime > 0 Then
            If HoldTime Mod 2 = 0 Then
                lblPrompt.ForeColor = Color.Red
            Else
                lblPrompt.ForeColor = Color.Black
            End If

            lblPrompt.Text = PromptText & HoldTime.ToString & c_Info_Sec
            tmrHold.Start()
        Else
            btnExit.Enabled = True
            lblPrompt.Visible = False
        End If

    End Sub

    Private k As Integer = 0
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' An odd k gives red and an even k gives black. k wraps to 0 on an odd value of 1000 or more.
    ''' </summary>
    Private Sub tmrBlink_Tick(sender As Object, e As EventArgs) Handles tmrBlink.Tick
        k += 1
        If k Mod 2 = 0 Then
            lblPrompt.ForeColor = Color.Black
        Else
            lblPrompt.ForeColor = Color.Red
            If k >= 1000 Then k = 0
        End If
    End Sub

    Private Sub RTB_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles RTB.LinkClicked
        ' Resume Next keeps a link that cannot be started from raising out of the handler.
        On Error Resume Next
        Process.Start(e.LinkText)
        On Error GoTo 0
    End Sub
End Class
