''' <summary>
''' The "please wait" overlay of m_Messages.Please: mText in a frame of the theme colour, centred on
''' (m_BCX, m_BCY). With mWait above 0 it closes itself after mWait seconds. Opacity 0 hides it and
''' a higher Opacity shows it again.
''' </summary>
Public Class fs_Busy
    Inherits Form

    ''' <summary>
    ''' Measured once in Load to size the form and redrawn on every paint, so a longer text set
    ''' after Load is wrapped into the old size instead of growing the form.
    ''' </summary>
    Public mText As String = ""
    Public m_BCX As Integer = 0
    Public m_BCY As Integer = 0
    ''' <summary>
    ''' Load turns these seconds into timer milliseconds: 2.5 gives 2500, and 0.0004 rounds to 0 and
    ''' is raised to 1. Zero or less starts no timer, so the overlay stays open until it is closed
    ''' from outside.
    ''' </summary>
    Public mWait As Single = 0
    Public mTheme As ms_GeneralFunctions.enmColorThemes = ms_GeneralFunctions.enmColorThemes.Blue
    Public mOnTop As Boolean = True
    ''' <summary>
    ''' Frame width in pixels. Load adds it twice to both width and height, and OnPaint insets the
    ''' text by it. At 0 no frame is drawn.
    ''' </summary>
    Public mBorder As Integer = 5
    Public mAnimation As Boolean = False
    ''' <summary>
    ''' Animation tick in milliseconds. A run of the lit box right and back takes Boxes*2 = 20
    ''' ticks, which is 700 ms at 35. A value of 0 or less starts no animation timer.
    ''' </summary>
    Public mSpeed As Integer = 35
    ''' <summary>
    ''' Either flag adds a 16-pixel band under the text, both in Load's height and in OnPaint's
    ''' Band, and the two numbers must stay equal. The boxes only move while mAnimation is on.
    ''' </summary>
    Public mShowBoxes As Boolean = False
    Public mLinesShow As Boolean = False
    Public mFontName As String = "Tahoma"
    Public mFontSize As Single = 9.75
    Public mFontStyle As FontStyle = FontStyle.Bold

    Private WithEvents tmrWait As New Timer
    Private WithEvents tmrAnimation As New Timer
    Private mStep As Integer = 0
    Private mDark As Color = Color.Navy
    ''' <summary>
    ''' The setter only stores this value and hides or shows the form, so the form's real
    ''' transparency never changes.
    ''' </summary>
    Private mOpacity As Double = 1
    Private Const Boxes As Integer = 10

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.StartPosition = FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.ControlBox = False
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    ''' <summary>
    ''' 0 hides the overlay; a value above 0 shows it again if it is open and hidden. The getter gives
    ''' 0 while the overlay is not on screen.
    ''' </summary>
    Public Shadows Property Opacity() As Double
        Get
            If Not Me.Visible Then Return 0
            Return mOpacity
        End Get
        Set(ByVal value As Double)
            mOpacity = value
            If value <= 0 Then
                If Me.Visible Then Me.Hide()
            ElseIf Not Me.Visible AndAlso Me.IsHandleCreated AndAlso Not Me.IsDisposed Then
                Me.Show()
            End If
        End Set
    End Property

    Private Sub fs_Busy_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim Light As Color
        Select Case mTheme
            Case ms_GeneralFunctions.enmColorThemes.Black : Light = Color.Gainsboro : mDark = Color.Black
            Case ms_GeneralFunctions.enmColorThemes.Silver : Light = Color.WhiteSmoke : mDark = Color.Gray
            Case ms_GeneralFunctions.enmColorThemes.Cyan : Light = Color.LightCyan : mDark = Color.DarkCyan
            Case ms_GeneralFunctions.enmColorThemes.Green : Light = Color.Honeydew : mDark = Color.DarkGreen
            Case ms_GeneralFunctions.enmColorThemes.Yelow : Light = Color.LightYellow : mDark = Color.DarkGoldenrod
            Case ms_GeneralFunctions.enmColorThemes.Red : Light = Color.MistyRose : mDark = Color.DarkRed
            Case ms_GeneralFunctions.enmColorThemes.Purple : Light = Color.LavenderBlush : mDark = Color.Purple
            Case ms_GeneralFunctions.enmColorThemes.Disabled : Light = SystemColors.Control : mDark = SystemColors.GrayText
            Case Else : Light = Color.AliceBlue : mDark = Color.Navy
        End Select
        Me.BackColor = Light
        Me.ForeColor = mDark
        Me.Font = New Font(mFontName, mFontSize, mFontStyle)

        ' Size: the text plus a margin of 20 and the frame; the boxes and lines add a band below.
        Dim TS As Size = TextRenderer.MeasureText(mText, Me.Font)
        ' Example: a 120x15 text with mBorder 5 gives W = 170, raised to the 200 minimum, and H =
        ' 55, or 71 with the band.
        Dim W As Integer = TS.Width + 40 + 2 * mBorder
        Dim H As Integer = TS.Height + 30 + 2 * mBorder
        If mShowBoxes OrElse mLinesShow Then H += 16
        If W < 200 Then W = 200
        Me.Size = New Size(W, H)
        Me.TopMost = mOnTop
        ms_GeneralFunctions.SetFormPosition(Me, m_BCX, m_BCY)

        If mAnimation AndAlso mSpeed > 0 Then
            tmrAnimation.Interval = mSpeed
            tmrAnimation.Start()
        End If
        If mWait > 0 Then
            tmrWait.Interval = Math.Max(1, CInt(mWait * 1000))
            tmrWait.Start()
        End If
    End Sub

    Private Sub tmrWait_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWait.Tick
        ' Both timers are stopped before Close so that no further tick reaches a closing form.
        tmrWait.Stop()
        tmrAnimation.Stop()
        Me.Close()
    End Sub

    Private Sub tmrAnimation_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnimation.Tick
        mStep = (mStep + 1) Mod (Boxes * 2)
        Invalidate()
    End Sub

    Private Sub fs_Busy_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        tmrWait.Stop()
        tmrAnimation.Stop()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim G As Graphics = e.Graphics
        Dim R As Rectangle = Me.ClientRectangle
        If mBorder > 0 Then
            Using P As New Pen(mDark, mBorder)
                ' Inset keeps a wide pen inside the client area, and the -1 keeps the right and
                ' bottom edges on visible pixels.
                P.Alignment = Drawing2D.PenAlignment.Inset
                G.DrawRectangle(P, 0, 0, R.Width - 1, R.Height - 1)
            End Using
        End If
        Dim Band As Integer = IIf(mShowBoxes OrElse mLinesShow, 16, 0)
        Dim TR As New Rectangle(mBorder, mBorder, R.Width - 2 * mBorder, R.Height - 2 * mBorder - Band)
        TextRenderer.DrawText(G, mText, Me.Font, TR, Me.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)

        ' Top of the band: with a height of 71, mBorder 5 and Band 16, Y is 50 and the two lines
        ' fall at 50 and 63.
        Dim Y As Integer = R.Height - mBorder - Band
        If mLinesShow Then
            Using P As New Pen(mDark)
                G.DrawLine(P, mBorder + 10, Y, R.Width - mBorder - 10, Y)
                G.DrawLine(P, mBorder + 10, Y + Band - 3, R.Width - mBorder - 10, Y + Band - 3)
            End Using
        End If
        If mShowBoxes Then
            ' A row of boxes; with the animation on, a lit box runs to the right and back.
            Dim S As Integer = 8
            ' Each box takes 8 pixels plus a 4-pixel gap, 120 pixels for the whole row, so on a
            ' 200-wide form the row starts at X0 = 40.
            Dim X0 As Integer = (R.Width - Boxes * (S + 4)) \ 2
            ' This folds the cycle into a back-and-forth index. mStep 0 to 9 lights boxes 0 to 9,
            ' and 10 to 19 lights boxes 9 down to 0, so mStep 12 lights box 7. Each end box stays
            ' lit for two ticks.
            Dim Lit As Integer = IIf(mStep < Boxes, mStep, 2 * Boxes - 1 - mStep)
            For I As Integer = 0 To Boxes - 1
                Dim BR As New Rectangle(X0 + I * (S + 4), Y + (Band - S) \ 2 - 1, S, S)
                If mAnimation AndAlso I = Lit Then
                    Using B As New SolidBrush(mDark)
                        G.FillRectangle(B, BR)
                    End Using
                Else
                    Using P As New Pen(mDark)
                        G.DrawRectangle(P, BR)
                    End Using
                End If
            Next
        End If
        MyBase.OnPaint(e)
    End Sub

End Class
