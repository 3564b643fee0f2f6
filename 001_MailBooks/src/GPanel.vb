''' <summary>
''' Header panel: a band of HeaderHeight with HeaderText, a separator line under it and SubText,
''' over a vertical gradient from BackColor to PanelBackColorEnd.
''' </summary>
Public Class GPanel
    Inherits Panel

    Private mBorderWidth As Integer = 0
    Private mHeaderHeight As Integer = 60
    Private mHeaderText As String = Nothing
    Private mHeaderTextAlign As ContentAlignment = ContentAlignment.MiddleLeft
    Private mHeaderTextOffsetV As Integer = 10
    Private mHeaderTextPosition As Point = New Point(5, 10)
    Private mPanelBackColorEnd As Color = Color.FromArgb(224, 223, 227)
    Private mSeparatorColor As Color = Color.FromArgb(175, 175, 175)
    Private mSeparatorHeight As Integer = 0
    Private mSubText As String = Nothing
    Private mSubTextFontColor As Color = Color.FromArgb(32, 32, 32)
    Private mSubTextPosition As Point = New Point(25, 30)

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw makes each resize repaint all of the panel, since both the gradient and the
        ' wrapped texts depend on the current size.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    <Category("GPanel"), DefaultValue(0)> _
    Public Property BorderWidth() As Integer
        Get
            Return mBorderWidth
        End Get
        Set(ByVal value As Integer)
            mBorderWidth = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(60)> _
    Public Property HeaderHeight() As Integer
        Get
            Return mHeaderHeight
        End Get
        Set(ByVal value As Integer)
            mHeaderHeight = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The header text and the subtext are drawn only when they are neither null nor empty, so the
    ''' default of Nothing draws no text.
    ''' </summary>
    <Category("GPanel"), DefaultValue(CStr(Nothing))> _
    Public Property HeaderText() As String
        Get
            Return mHeaderText
        End Get
        Set(ByVal value As String)
            mHeaderText = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(GetType(ContentAlignment), "MiddleLeft")> _
    Public Property HeaderTextAlign() As ContentAlignment
        Get
            Return mHeaderTextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            mHeaderTextAlign = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(10)> _
    Public Property HeaderTextOffsetV() As Integer
        Get
            Return mHeaderTextOffsetV
        End Get
        Set(ByVal value As Integer)
            mHeaderTextOffsetV = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(GetType(Point), "5, 10")> _
    Public Property HeaderTextPosition() As Point
        Get
            Return mHeaderTextPosition
        End Get
        Set(ByVal value As Point)
            mHeaderTextPosition = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(GetType(Color), "224, 223, 227")> _
    Public Property PanelBackColorEnd() As Color
        Get
            Return mPanelBackColorEnd
        End Get
        Set(ByVal value As Color)
            mPanelBackColorEnd = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(GetType(Color), "175, 175, 175")> _
    Public Property SeparatorColor() As Color
        Get
            Return mSeparatorColor
        End Get
        Set(ByVal value As Color)
            mSeparatorColor = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(0)> _
    Public Property SeparatorHeight() As Integer
        Get
            Return mSeparatorHeight
        End Get
        Set(ByVal value As Integer)
            mSeparatorHeight = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(CStr(Nothing))> _
    Public Property SubText() As String
        Get
            Return mSubText
        End Get
        Set(ByVal value As String)
            mSubText = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(GetType(Color), "32, 32, 32")> _
    Public Property SubTextFontColor() As Color
        Get
            Return mSubTextFontColor
        End Get
        Set(ByVal value As Color)
            mSubTextFontColor = value
            Invalidate()
        End Set
    End Property

    <Category("GPanel"), DefaultValue(GetType(Point), "25, 30")> _
    Public Property SubTextPosition() As Point
        Get
            Return mSubTextPosition
        End Get
        Set(ByVal value As Point)
            mSubTextPosition = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim G As Graphics = e.Graphics
        Dim R As Rectangle = Me.ClientRectangle
        ' LinearGradientBrush cannot take a zero-width or zero-height rectangle, so nothing is
        ' painted for a collapsed panel.
        If R.Width < 1 OrElse R.Height < 1 Then Exit Sub
        ' The inherited BackColor is the top colour of the gradient and PanelBackColorEnd is the
        ' bottom one.
        Using B As New LinearGradientBrush(R, Me.BackColor, mPanelBackColorEnd, LinearGradientMode.Vertical)
            G.FillRectangle(B, R)
        End Using

        ' Header text at HeaderTextPosition; the alignment acts within the header band.
        Dim HH As Integer = Math.Min(mHeaderHeight, R.Height)
        If Not String.IsNullOrEmpty(mHeaderText) Then
            ' This is a bold copy of the control's font, disposed by the Using block; Me.Font
            ' itself stays with the control.
            Using F As New Font(Me.Font, FontStyle.Bold)
                ' The box runs from HeaderTextPosition to the right edge and to the foot of the
                ' header band, which is clipped to the panel's height. With a 300×40 panel,
                ' HeaderHeight 60 and position (5, 10), the box is 295 wide and 40 - 10 = 30 high;
                ' Math.Max keeps a position past the edge from giving a negative size.
                Dim HR As New Rectangle(mHeaderTextPosition.X, mHeaderTextPosition.Y, Math.Max(0, R.Width - mHeaderTextPosition.X), Math.Max(0, HH - mHeaderTextPosition.Y))
                ' WordBreak wraps long text inside that box, and NoPrefix shows an ampersand as
                ' itself rather than as a mnemonic underline.
                Dim Flags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix
                ' Only the column of the alignment is read: TopRight, MiddleRight and BottomRight
                ' all add Right, and the left alignments add nothing. No vertical flag is added,
                ' so the text starts at the top of the box in every case.
                Select Case mHeaderTextAlign
                    Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                        Flags = Flags Or TextFormatFlags.HorizontalCenter
                    Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                        Flags = Flags Or TextFormatFlags.Right
                End Select
                TextRenderer.DrawText(G, mHeaderText, F, HR, Me.ForeColor, Flags)
            End Using
        End If

        ' Separator under the header band.
        If mSeparatorHeight > 0 Then
            Using B As New SolidBrush(mSeparatorColor)
                ' The separator fills the last SeparatorHeight rows of the header band and is
                ' painted after the header text, so it covers any text that reaches those rows;
                ' with HeaderHeight 60 and SeparatorHeight 2 it takes rows 58 and 59.
                G.FillRectangle(B, 0, HH - mSeparatorHeight, R.Width, mSeparatorHeight)
            End Using
        End If

        If Not String.IsNullOrEmpty(mSubText) Then
            ' Unlike the header box, this box runs to the bottom of the panel rather than of the
            ' header band. With the defaults it starts inside the band at (25, 30), and its text
            ' can wrap across the separator.
            Dim SR As New Rectangle(mSubTextPosition.X, mSubTextPosition.Y, Math.Max(0, R.Width - mSubTextPosition.X), Math.Max(0, R.Height - mSubTextPosition.Y))
            ' The subtext keeps the control's regular font and its own colour, while the header
            ' uses bold and ForeColor.
            TextRenderer.DrawText(G, mSubText, Me.Font, SR, mSubTextFontColor, TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
        End If

        If mBorderWidth > 0 Then
            ' The border reuses SeparatorColor, and with the default BorderWidth of 0 no border is
            ' drawn.
            Using P As New Pen(mSeparatorColor, mBorderWidth)
                P.Alignment = PenAlignment.Inset
                G.DrawRectangle(P, 0, 0, R.Width - 1, R.Height - 1)
            End Using
        End If
        ' Calling the base last raises the Paint event after all of the above, so a Paint handler
        ' draws on top of the panel's own painting.
        MyBase.OnPaint(e)
    End Sub

End Class
