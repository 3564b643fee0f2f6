''' <summary>
''' Borderless base form of every window. It paints its own title bar, frame and caption buttons,
''' moves by its title (and resizes by its edges when SizableMoveable), and keeps FCX/FCY, the
''' screen point of its centre. A form given FCX/FCY before it loads is centred on that point
''' after its Load handlers have run.
''' </summary>
Public Class RForm
    Inherits Form

    Public Enum enmBorderStyle As Byte
        Moveable = 0
        Fixed = 1
        SizableMoveable = 2
    End Enum

    ''' <summary>
    ''' Same members and values as the namespace enum MailBooks.enmColorTheme, so either may be
    ''' assigned to ColorTheme.
    ''' </summary>
    Public Enum enmColorTheme As Byte
        Custom = MailBooks.enmColorTheme.Custom
        Blue = MailBooks.enmColorTheme.Blue
        Metalic = MailBooks.enmColorTheme.Metalic
        Black = MailBooks.enmColorTheme.Black
        Silver = MailBooks.enmColorTheme.Silver
        Purple = MailBooks.enmColorTheme.Purple
        Olive = MailBooks.enmColorTheme.Olive
        Cyan = MailBooks.enmColorTheme.Cyan
        Gray = MailBooks.enmColorTheme.Gray
        Standart = MailBooks.enmColorTheme.Standart
        Disabled = MailBooks.enmColorTheme.Disabled
    End Enum

    ''' <summary>
    ''' Raised by the painted close box. When nobody handles it, the form closes itself.
    ''' </summary>
    Public Event CloseBoxClick()

    ''' <summary>
    ''' Regions a client point can fall in, as HitTest reports them; mHover and mPressed each keep
    ''' one, and None means nothing interactive.
    ''' </summary>
    Private Enum enmHit As Byte
        None = 0
        Title
        CloseBox
        MaxBox
        MinBox
        Left
        Right
        Top
        Bottom
        TopLeft
        TopRight
        BottomLeft
        BottomRight
    End Enum

#Region "Declarations"
    ''' <summary>
    ''' Centre in screen coordinates; OnLoad takes (0, 0) in both as no centre given.
    ''' </summary>
    Private mFCX As Integer = 0
    Private mFCY As Integer = 0
    ''' <summary>
    ''' False until OnLoad has positioned the form, so moves and resizes during creation and loading
    ''' do not overwrite a centre set by the caller.
    ''' </summary>
    Private mLoaded As Boolean = False

    Private mBorderColor As Color = Color.FromArgb(78, 77, 110)
    Private mBorderWidth As Integer = 4
    Private mBorderStyle As enmBorderStyle = enmBorderStyle.Moveable
    Private mButtonsBackColorEnd As Color = Color.FromArgb(206, 205, 229)
    Private mButtonsForeColorOver As Color = Color.FromArgb(78, 77, 110)
    Private mCloseBox As Boolean = True
    Private mColorTheme As enmColorTheme = enmColorTheme.Metalic
    Private mTitleBackColor As Color = Color.FromArgb(196, 195, 219)
    Private mTitleBackColorEnd As Color = Color.FromArgb(78, 77, 110)
    Private mTitleBorderColor As Color = Color.FromArgb(78, 77, 110)
    Private mTitleHeight As Integer = 24
    Private mTitleBorderWidth As Integer = 1
    Private mTitleBorderDown As Boolean = True
    Private mToolTipCloseText As String = ""

    ''' <summary>
    ''' Created here rather than in a components container, so Dispose releases it itself. Its text
    ''' is switched as the mouse enters and leaves the close box.
    ''' </summary>
    Private WithEvents TTClose As New ToolTip
    ''' <summary>
    ''' mHover is the region under the mouse and highlights a caption button. mPressed is the region
    ''' of the last left press and stays set until release, which turns mouse moves into a drag.
    ''' </summary>
    Private mHover As enmHit = enmHit.None
    Private mPressed As enmHit = enmHit.None
    ' Screen point and bounds at the mouse down that started a move or a resize.
    Private mDownPoint As Point
    Private mDownBounds As Rectangle
#End Region

    Public Sub New()
        MyBase.New()
        ' Without the system frame, OnPaint draws the title, border and buttons, and the mouse
        ' handlers do the moving and resizing.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' Hides the painted maximise button by default; ButtonRect reads this flag.
        Me.MaximizeBox = False
        ' ResizeRedraw repaints the whole form on every resize, so the frame and the right-aligned
        ' buttons are redrawn in their new place.
        Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        ' Applies the default insets: 24 + 1 at the top and 4 on the other sides.
        SetPadding()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then TTClose.Dispose()
        MyBase.Dispose(disposing)
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Screen X of the form's centre. Callers set it before showing a form to centre it there; once
    ''' the form is loaded it follows every move and resize.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property FCX() As Integer
        Get
            Return mFCX
        End Get
        Set(ByVal value As Integer)
            ' Setting it after load does not move the form; the next move or resize replaces it
            ' with the actual centre.
            mFCX = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property FCY() As Integer
        Get
            Return mFCY
        End Get
        Set(ByVal value As Integer)
            mFCY = value
        End Set
    End Property

    <Category("RForm"), DefaultValue(GetType(Color), "78, 77, 110")> _
    Public Property BorderColor() As Color
        Get
            Return mBorderColor
        End Get
        Set(ByVal value As Color)
            mBorderColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Thickness of the outer frame; the forms use it as the inset of their content.
    ''' </summary>
    <Category("RForm"), DefaultValue(4)> _
    Public Property BorderWidth() As Integer
        Get
            Return mBorderWidth
        End Get
        Set(ByVal value As Integer)
            mBorderWidth = value
            ' Padding must follow so that docked children stay inside the changed frame.
            SetPadding()
            Invalidate()
        End Set
    End Property

    <Category("RForm"), DefaultValue(GetType(enmBorderStyle), "Moveable")> _
    Public Shadows Property BorderStyle() As enmBorderStyle
        Get
            Return mBorderStyle
        End Get
        Set(ByVal value As enmBorderStyle)
            ' Read at each hit test and mouse down, so no repaint is needed.
            mBorderStyle = value
        End Set
    End Property

    <Category("RForm"), DefaultValue(GetType(Color), "206, 205, 229")> _
    Public Property ButtonsBackColorEnd() As Color
        Get
            Return mButtonsBackColorEnd
        End Get
        Set(ByVal value As Color)
            mButtonsBackColorEnd = value
            Invalidate()
        End Set
    End Property

    <Category("RForm"), DefaultValue(GetType(Color), "78, 77, 110")> _
    Public Property ButtonsForeColorOver() As Color
        Get
            Return mButtonsForeColorOver
        End Get
        Set(ByVal value As Color)
            mButtonsForeColorOver = value
            Invalidate()
        End Set
    End Property

    <DefaultValue(False)> _
    Public Shadows Property MaximizeBox() As Boolean
        Get
            Return MyBase.MaximizeBox
        End Get
        Set(ByVal value As Boolean)
            ' Shadowed so that a change repaints; ButtonRect lays out the painted buttons from
            ' this flag.
            MyBase.MaximizeBox = value
            Invalidate()
        End Set
    End Property

    <Category("RForm"), DefaultValue(True)> _
    Public Property CloseBox() As Boolean
        Get
            Return mCloseBox
        End Get
        Set(ByVal value As Boolean)
            mCloseBox = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Sets the title, frame and caption-button colours of a palette. Custom leaves them as set;
    ''' BackColor is never touched.
    ''' </summary>
    <Category("RForm"), DefaultValue(GetType(enmColorTheme), "Metalic")> _
    Public Property ColorTheme() As enmColorTheme
        Get
            Return mColorTheme
        End Get
        Set(ByVal value As enmColorTheme)
            ' The theme is stored even for Custom, whose branch leaves every colour as set.
            mColorTheme = value
            Dim cLight, cDark, cButton As Color
            ' Each palette gives a light, a dark and a button colour. Light starts the title
            ' gradient; dark ends it and also colours the title line, the frame and the hover
            ' glyph; the button colour ends each caption-button gradient.
            Select Case value
                Case enmColorTheme.Metalic, enmColorTheme.Standart
                    cLight = Color.FromArgb(196, 195, 219) : cDark = Color.FromArgb(78, 77, 110) : cButton = Color.FromArgb(206, 205, 229)
                Case enmColorTheme.Purple
                    cLight = Color.LavenderBlush : cDark = Color.Purple : cButton = Color.Violet
                Case enmColorTheme.Blue
                    cLight = Color.FromArgb(200, 215, 245) : cDark = Color.FromArgb(30, 60, 150) : cButton = Color.FromArgb(180, 200, 240)
                Case enmColorTheme.Black
                    cLight = Color.FromArgb(160, 160, 160) : cDark = Color.Black : cButton = Color.FromArgb(120, 120, 120)
                Case enmColorTheme.Silver, enmColorTheme.Gray, enmColorTheme.Disabled
                    cLight = Color.FromArgb(235, 235, 235) : cDark = Color.Gray : cButton = Color.Silver
                Case enmColorTheme.Olive
                    cLight = Color.FromArgb(220, 225, 190) : cDark = Color.Olive : cButton = Color.FromArgb(200, 205, 160)
                Case enmColorTheme.Cyan
                    cLight = Color.LightCyan : cDark = Color.DarkCyan : cButton = Color.PaleTurquoise
                Case Else
                    ' Custom has no palette; leaving here skips the assignments and the repaint.
                    Exit Property
            End Select
            mTitleBackColor = cLight
            mTitleBackColorEnd = cDark
            mTitleBorderColor = cDark
            mBorderColor = cDark
            mButtonsForeColorOver = cDark
            mButtonsBackColorEnd = cButton
            Invalidate()
        End Set
    End Property

    <Category("RForm"), DefaultValue(GetType(Color), "196, 195, 219")> _
    Public Property TitleBackColor() As Color
        Get
            Return mTitleBackColor
        End Get
        Set(ByVal value As Color)
            mTitleBackColor = value
            Invalidate()
        End Set
    End Property

    <Category("RForm"), DefaultValue(GetType(Color), "78, 77, 110")> _
    Public Property TitleBackColorEnd() As Color
        Get
            Return mTitleBackColorEnd
        End Get
        Set(ByVal value As Color)
            mTitleBackColorEnd = value
            Invalidate()
        End Set
    End Property

    <Category("RForm"), DefaultValue(GetType(Color), "78, 77, 110")> _
    Public Property TitleBorderColor() As Color
        Get
            Return mTitleBorderColor
        End Get
        Set(ByVal value As Color)
            mTitleBorderColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Height of the painted title bar, counted from the top edge of the form.
    ''' </summary>
    <Category("RForm"), DefaultValue(24)> _
    Public Property TitleHeight() As Integer
        Get
            Return mTitleHeight
        End Get
        Set(ByVal value As Integer)
            mTitleHeight = value
            ' A taller title pushes docked content down by the same amount.
            SetPadding()
            Invalidate()
        End Set
    End Property

    <Category("RForm"), DefaultValue(1)> _
    Public Property TitleBorderWidth() As Integer
        Get
            Return mTitleBorderWidth
        End Get
        Set(ByVal value As Integer)
            mTitleBorderWidth = value
            ' The line width adds to the top inset only while TitleBorderDown is set; SetPadding
            ' applies that rule.
            SetPadding()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Draws a line of TitleBorderWidth under the title, which adds to the top inset.
    ''' </summary>
    <Category("RForm"), DefaultValue(True)> _
    Public Property TitleBorderDown() As Boolean
        Get
            Return mTitleBorderDown
        End Get
        Set(ByVal value As Boolean)
            mTitleBorderDown = value
            SetPadding()
            Invalidate()
        End Set
    End Property

    <Category("RForm"), DefaultValue("")> _
    Public Property ToolTipCloseText() As String
        Get
            Return mToolTipCloseText
        End Get
        Set(ByVal value As String)
            ' Read when the mouse enters the close box; an empty text means no tooltip.
            mToolTipCloseText = value
        End Set
    End Property
#End Region

#Region "Layout"
    ''' <summary>
    ''' Docked children stay inside the frame and below the title.
    ''' </summary>
    Private Sub SetPadding()
        ' With the defaults, T = 24 + 1 = 25, so Padding is (4, 25, 4, 4). The sides and bottom
        ' use BorderWidth because the frame is painted inset on all four edges.
        Dim T As Integer = mTitleHeight + IIf(mTitleBorderDown, mTitleBorderWidth, 0)
        Me.Padding = New Padding(mBorderWidth, T, mBorderWidth, mBorderWidth)
    End Sub

    ''' <summary>
    ''' Caption buttons from the right: close, maximise, minimise; a hidden one takes no place.
    ''' </summary>
    Private Function ButtonRect(ByVal Btn As enmHit) As Rectangle
        ' Buttons are square and 4 px smaller than the title on each side, but never under 8 px.
        Dim S As Integer = mTitleHeight - 8
        If S < 8 Then S = 8
        ' X starts just inside the right frame and moves left by one button plus a 2 px gap for
        ' each shown button. With Width 300, TitleHeight 24 and BorderWidth 4: S = 16, Y = 4,
        ' close box at (276, 4). With MaximizeBox off, minimise takes the next slot at (258, 4).
        Dim X As Integer = Me.Width - mBorderWidth - 2
        Dim Y As Integer = (mTitleHeight - S) \ 2
        For Each B As enmHit In New enmHit() {enmHit.CloseBox, enmHit.MaxBox, enmHit.MinBox}
            Dim Shown As Boolean
            Select Case B
                Case enmHit.CloseBox : Shown = mCloseBox
                Case enmHit.MaxBox : Shown = Me.MaximizeBox
                Case Else : Shown = Me.MinimizeBox
            End Select
            If Shown Then
                X -= S + 2
                If B = Btn Then Return New Rectangle(X, Y, S, S)
            End If
        Next
        ' A hidden button gets an empty rectangle, which HitTest never matches and OnPaint skips.
        Return Rectangle.Empty
    End Function

    Private Function HitTest(ByVal P As Point) As enmHit
        ' Caption buttons are tested first, so they win over the top edge and the title.
        For Each B As enmHit In New enmHit() {enmHit.CloseBox, enmHit.MaxBox, enmHit.MinBox}
            If ButtonRect(B).Contains(P) Then Return B
        Next
        ' Edges resize only in SizableMoveable style and only in the normal window state, so a
        ' maximised form is not resized.
        If mBorderStyle = enmBorderStyle.SizableMoveable AndAlso Me.WindowState = FormWindowState.Normal Then
            ' The grip is the frame width but never under 4 px, so a thin or missing frame can
            ' still be grabbed.
            Dim G As Integer = Math.Max(mBorderWidth, 4)
            Dim L As Boolean = P.X < G, R As Boolean = P.X >= Me.Width - G
            Dim T As Boolean = P.Y < G, B As Boolean = P.Y >= Me.Height - G
            ' Corners are checked before single edges because a corner point lies on two edges at
            ' once.
            If T AndAlso L Then Return enmHit.TopLeft
            If T AndAlso R Then Return enmHit.TopRight
            If B AndAlso L Then Return enmHit.BottomLeft
            If B AndAlso R Then Return enmHit.BottomRight
            If L Then Return enmHit.Left
            If R Then Return enmHit.Right
            If T Then Return enmHit.Top
            If B Then Return enmHit.Bottom
        End If
        ' Any other point in the title strip moves the form. In SizableMoveable style the topmost
        ' grip rows resize instead.
        If P.Y < mTitleHeight Then Return enmHit.Title
        Return enmHit.None
    End Function
#End Region

#Region "Painting"
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim G As Graphics = e.Graphics
        Dim W As Integer = Me.Width, H As Integer = Me.Height
        ' Too small to paint; this also avoids building a LinearGradientBrush on an empty
        ' rectangle.
        If W < 2 OrElse H < 2 OrElse mTitleHeight < 1 Then Exit Sub

        ' Title bar.
        Dim TR As New Rectangle(0, 0, W, mTitleHeight)
        ' Horizontal gradient from TitleBackColor on the left to TitleBackColorEnd on the right.
        Using B As New LinearGradientBrush(TR, mTitleBackColor, mTitleBackColorEnd, LinearGradientMode.Horizontal)
            G.FillRectangle(B, TR)
        End Using
        If mTitleBorderDown AndAlso mTitleBorderWidth > 0 Then
            Using B As New SolidBrush(mTitleBorderColor)
                ' Drawn just below the title, in the rows that SetPadding reserves for it.
                G.FillRectangle(B, 0, mTitleHeight, W, mTitleBorderWidth)
            End Using
        End If

        ' Icon and text.
        Dim X As Integer = mBorderWidth + 4
        ' The icon is a square of TitleHeight - 8 at y = 4, which is 16 px for the default title;
        ' the text then starts 4 px after it.
        If Me.ShowIcon AndAlso Me.Icon IsNot Nothing AndAlso mTitleHeight > 8 Then
            Dim S As Integer = mTitleHeight - 8
            G.DrawIcon(Me.Icon, New Rectangle(X, 4, S, S))
            X += S + 4
        End If
        ' Three title heights are kept free for the caption buttons: for Width 300 and no icon,
        ' 300 - 8 - 72 = 220. Math.Max keeps the width from going negative on a narrow form.
        Dim TextRect As New Rectangle(X, 0, Math.Max(0, W - X - 3 * mTitleHeight), mTitleHeight)
        ' EndEllipsis shortens a long caption, and NoPrefix shows an ampersand as itself.
        TextRenderer.DrawText(G, Me.Text, Me.Font, TextRect, Me.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)

        ' Caption buttons.
        For Each Btn As enmHit In New enmHit() {enmHit.CloseBox, enmHit.MaxBox, enmHit.MinBox}
            Dim R As Rectangle = ButtonRect(Btn)
            If R.IsEmpty Then Continue For
            ' The hovered button gets a 2 px glyph in ButtonsForeColorOver; the others use 1 px in
            ' TitleBorderColor.
            Dim Over As Boolean = (mHover = Btn)
            Using B As New LinearGradientBrush(R, Color.White, mButtonsBackColorEnd, LinearGradientMode.Vertical)
                G.FillRectangle(B, R)
            End Using
            Dim PC As Color = If(Over, mButtonsForeColorOver, mTitleBorderColor)
            Using P As New Pen(PC, If(Over, 2.0F, 1.0F))
                ' The button outline is always gray; only the glyph uses pen P.
                G.DrawRectangle(Pens.Gray, R.X, R.Y, R.Width - 1, R.Height - 1)
                ' Glyphs are inset by a quarter of the button, which is 4 px for a 16 px button.
                Dim I As Integer = R.Width \ 4
                Select Case Btn
                    Case enmHit.CloseBox
                        G.DrawLine(P, R.Left + I, R.Top + I, R.Right - I - 1, R.Bottom - I - 1)
                        G.DrawLine(P, R.Right - I - 1, R.Top + I, R.Left + I, R.Bottom - I - 1)
                    Case enmHit.MaxBox
                        G.DrawRectangle(P, R.Left + I, R.Top + I, R.Width - 2 * I - 1, R.Height - 2 * I - 1)
                    Case Else
                        G.DrawLine(P, R.Left + I, R.Bottom - I - 1, R.Right - I - 1, R.Bottom - I - 1)
                End Select
            End Using
        Next

        ' Outer frame.
        If mBorderWidth > 0 Then
            ' Inset alignment keeps the whole pen width inside the form, so the frame covers the
            ' same BorderWidth pixels that Padding reserves.
            Using P As New Pen(mBorderColor, mBorderWidth)
                P.Alignment = PenAlignment.Inset
                G.DrawRectangle(P, 0, 0, W - 1, H - 1)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' Only the title strip shows the text, so only that strip is repainted.
        Invalidate(New Rectangle(0, 0, Me.Width, mTitleHeight))
        MyBase.OnTextChanged(e)
    End Sub
#End Region

#Region "Mouse: caption buttons, move and resize"
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            mPressed = HitTest(e.Location)
            ' Screen coordinates are kept rather than e.Location. The form moves under the cursor
            ' while dragging, so its client coordinates would shift along with it.
            mDownPoint = Control.MousePosition
            mDownBounds = Me.Bounds
            ' A Fixed form ignores presses on its title, so it cannot be dragged.
            If mPressed = enmHit.Title AndAlso mBorderStyle = enmBorderStyle.Fixed Then mPressed = enmHit.None
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        ' No drag in progress, so only the cursor shape and the hovered region are tracked.
        If mPressed = enmHit.None OrElse e.Button <> MouseButtons.Left Then
            Dim H As enmHit = HitTest(e.Location)
            Select Case H
                Case enmHit.Left, enmHit.Right : Me.Cursor = Cursors.SizeWE
                Case enmHit.Top, enmHit.Bottom : Me.Cursor = Cursors.SizeNS
                Case enmHit.TopLeft, enmHit.BottomRight : Me.Cursor = Cursors.SizeNWSE
                Case enmHit.TopRight, enmHit.BottomLeft : Me.Cursor = Cursors.SizeNESW
                Case Else : Me.Cursor = Cursors.Default
            End Select
            ' The title repaints only when the hovered region changes, which is when a caption
            ' button may switch its highlight.
            If H <> mHover Then
                mHover = H
                If H = enmHit.CloseBox AndAlso mToolTipCloseText <> "" Then
                    TTClose.SetToolTip(Me, mToolTipCloseText)
                Else
                    TTClose.SetToolTip(Me, "")
                End If
                Invalidate(New Rectangle(0, 0, Me.Width, mTitleHeight))
            End If
        Else
            ' Offsets are measured from the start of the drag and applied to the bounds saved
            ' then, so each move sets an absolute position instead of adding to the last one.
            Dim DX As Integer = Control.MousePosition.X - mDownPoint.X
            Dim DY As Integer = Control.MousePosition.Y - mDownPoint.Y
            Dim R As Rectangle = mDownBounds
            ' A pressed caption button has no case here, so dragging from it does nothing.
            Select Case mPressed
                Case enmHit.Title
                    ' A maximised form stays where it is.
                    If Me.WindowState = FormWindowState.Normal Then Me.Location = New Point(R.X + DX, R.Y + DY)
                Case enmHit.Left, enmHit.Right, enmHit.Top, enmHit.Bottom, enmHit.TopLeft, enmHit.TopRight, enmHit.BottomLeft, enmHit.BottomRight
                    ' Each dragged side moves by the offset; the opposite sides stay at their
                    ' saved place.
                    Dim L As Integer = R.Left, T As Integer = R.Top, Rt As Integer = R.Right, Bt As Integer = R.Bottom
                    If mPressed = enmHit.Left OrElse mPressed = enmHit.TopLeft OrElse mPressed = enmHit.BottomLeft Then L += DX
                    If mPressed = enmHit.Right OrElse mPressed = enmHit.TopRight OrElse mPressed = enmHit.BottomRight Then Rt += DX
                    If mPressed = enmHit.Top OrElse mPressed = enmHit.TopLeft OrElse mPressed = enmHit.TopRight Then T += DY
                    If mPressed = enmHit.Bottom OrElse mPressed = enmHit.BottomLeft OrElse mPressed = enmHit.BottomRight Then Bt += DY
                    ' The minimum width leaves room for three caption buttons, and the minimum
                    ' height fits the title plus the top and bottom frame. Each is raised to
                    ' MinimumSize when that is larger.
                    Dim MinW As Integer = Math.Max(Me.MinimumSize.Width, 3 * mTitleHeight)
                    Dim MinH As Integer = Math.Max(Me.MinimumSize.Height, mTitleHeight + 2 * mBorderWidth)
                    ' When the form gets too small, the dragged side is pulled back and the fixed
                    ' side stays put. Take bounds (100, 100, 300, 200) and drag the left edge by
                    ' 250: L = 350 and Rt = 400. Since 50 < 72, L becomes 400 - 72 = 328.
                    If Rt - L < MinW Then
                        If L <> R.Left Then L = Rt - MinW Else Rt = L + MinW
                    End If
                    If Bt - T < MinH Then
                        If T <> R.Top Then T = Bt - MinH Else Bt = T + MinH
                    End If
                    ' Setting Bounds moves and sizes the form in one step, which runs OnMove and
                    ' OnResize and so updates FCX/FCY.
                    Me.Bounds = New Rectangle(L, T, Rt - L, Bt - T)
            End Select
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        Dim Pressed As enmHit = mPressed
        ' Cleared before acting, so the drag ends whatever the release does.
        mPressed = enmHit.None
        ' A caption button acts only when released over the same button it was pressed on;
        ' releasing elsewhere cancels. Title and edge presses have no case, so ending a move or
        ' resize does nothing more.
        If e.Button = MouseButtons.Left AndAlso Pressed = HitTest(e.Location) Then
            Select Case Pressed
                Case enmHit.CloseBox
                    OnCloseBoxClick()
                Case enmHit.MaxBox
                    ' Toggles between maximised and normal.
                    Me.WindowState = IIf(Me.WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)
                Case enmHit.MinBox
                    Me.WindowState = FormWindowState.Minimized
            End Select
        End If
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        ' Double-clicking the title toggles maximised only while the maximise button is shown.
        If Me.MaximizeBox AndAlso HitTest(e.Location) = enmHit.Title Then
            Me.WindowState = IIf(Me.WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)
        End If
        MyBase.OnMouseDoubleClick(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        ' Clears the button highlight and any resize cursor once the mouse leaves the form.
        If mHover <> enmHit.None Then
            mHover = enmHit.None
            Me.Cursor = Cursors.Default
            Invalidate(New Rectangle(0, 0, Me.Width, mTitleHeight))
        End If
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' The close box raises CloseBoxClick; a form that handles it closes itself there.
    ''' </summary>
    Protected Overridable Sub OnCloseBoxClick()
        ' CloseBoxClickEvent is the delegate field that Visual Basic creates for the event.
        ' Nothing means no handler is attached, so the form closes itself; otherwise closing is
        ' left to the handler.
        If CloseBoxClickEvent Is Nothing Then
            Me.Close()
        Else
            RaiseEvent CloseBoxClick()
        End If
    End Sub
#End Region

#Region "FCX / FCY"
    ''' <summary>
    ''' After the Load handlers: a form given a centre is placed on it, then FCX/FCY follow the form.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Base first, so the Load handlers run before positioning and can still set FCX/FCY.
        MyBase.OnLoad(e)
        ' A form disposed during Load is not positioned.
        If Me.IsDisposed Then Exit Sub
        ' Only a non-zero centre is applied, because (0, 0) means none was given.
        If mFCX <> 0 OrElse mFCY <> 0 Then
            Me.StartPosition = FormStartPosition.Manual
            ms_GeneralFunctions.SetFormPosition(Me, mFCX, mFCY)
        End If
        ' From now on moves and resizes may overwrite the centre; KeepCentre then records where
        ' the form actually ended up.
        mLoaded = True
        KeepCentre()
    End Sub

    Protected Overrides Sub OnMove(ByVal e As EventArgs)
        MyBase.OnMove(e)
        KeepCentre()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        KeepCentre()
    End Sub

    ''' <summary>
    ''' Stores the current centre using integer halves: Left 100 and Width 301 give FCX = 100 + 150
    ''' = 250. A minimised form keeps the last centre of its normal or maximised window.
    ''' </summary>
    Private Sub KeepCentre()
        If Not mLoaded OrElse Me.WindowState = FormWindowState.Minimized Then Exit Sub
        mFCX = Me.Left + Me.Width \ 2
        mFCY = Me.Top + Me.Height \ 2
    End Sub
#End Region

End Class
