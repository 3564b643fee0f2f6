''' <summary>
''' Painted check box or option button. Checked changes before Click is raised, so a Click handler
''' reads the new state. Option buttons of one parent exclude each other.
''' </summary>
<DefaultEvent("Click")> _
Public Class RadioBtn
    Inherits Control

    Public Enum enmControlType As Byte
        CheckBox = 0
        OptionButton = 1
    End Enum

    ''' <summary>
    ''' CheckBoxOnly centres the box and draws no text.
    ''' </summary>
    Public Enum enmControlStyle As Byte
        Standard = 0
        CheckBoxOnly = 1
    End Enum

    Public Enum enmColorTheme As Byte
        Custom = 0
        Blue = 1
        Metalic = 2
    End Enum

    ''' <summary>
    ''' Raised after each real change of Checked, whether from code or from a click, and before
    ''' Click.
    ''' </summary>
    Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private mChecked As Boolean = False
    Private mControlType As enmControlType = enmControlType.CheckBox
    Private mControlStyle As enmControlStyle = enmControlStyle.Standard
    Private mColorTheme As enmColorTheme = enmColorTheme.Custom
    Private mBackColorEnd As Color = Color.FromArgb(192, 192, 255)
    Private mBorderColor As Color = Color.SteelBlue
    Private mCheckMarkColor As Color = Color.Blue
    ''' <summary>
    ''' (-1, -1) asks for the automatic text position computed in OnPaint.
    ''' </summary>
    Private mTextPosition As Point = New Point(-1, -1)
    Private mModified As Boolean = False
    ''' <summary>
    ''' Set by the focus events so that OnPaint can draw the focus rectangle.
    ''' </summary>
    Private mFocused As Boolean = False
    ''' <summary>
    ''' Side of the square or circle in pixels; the check-mark points and the 3 px dot inset are
    ''' sized for it.
    ''' </summary>
    Private Const BoxSize As Integer = 13

    Public Sub New()
        MyBase.New()
        ' UserPaint with AllPaintingInWmPaint lets OnPaint draw everything.
        ' SupportsTransparentBackColor is needed for the Transparent BackColor set below.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        ' With standard double-click off, a quick second press is another Click, so fast clicks
        ' each toggle.
        Me.SetStyle(ControlStyles.StandardDoubleClick, False)
        Me.BackColor = Color.Transparent
        Me.Size = New Size(100, 23)
    End Sub

#Region "Properties"
    <Category("RadioBtn"), DefaultValue(False)> _
    Public Property Checked() As Boolean
        Get
            Return mChecked
        End Get
        Set(ByVal value As Boolean)
            ' Setting the same value does nothing, which also ends the recursion when peers are
            ' unchecked.
            If mChecked = value Then Exit Property
            mChecked = value
            ' An option button that gets checked unchecks the other option buttons of its parent.
            If value AndAlso mControlType = enmControlType.OptionButton AndAlso Me.Parent IsNot Nothing Then
                ' Only option buttons in the same Parent are cleared; check boxes there are left
                ' alone. Each peer raises its own CheckedChanged before this control raises its
                ' own.
                For Each RB As RadioBtn In Me.Parent.Controls.OfType(Of RadioBtn)()
                    If RB IsNot Me AndAlso RB.ControlType = enmControlType.OptionButton Then RB.Checked = False
                Next
            End If
            Invalidate()
            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 1 when checked, 0 otherwise; setting 1 checks the control.
    ''' </summary>
    <Category("RadioBtn"), DefaultValue(0)> _
    Public Property CheckValue() As Integer
        Get
            Return If(mChecked, 1, 0)
        End Get
        Set(ByVal value As Integer)
            ' Any value other than 1 unchecks, so 2 or -1 both mean unchecked.
            Checked = (value = 1)
        End Set
    End Property

    <Category("RadioBtn"), DefaultValue(GetType(enmControlType), "CheckBox")> _
    Public Property ControlType() As enmControlType
        Get
            Return mControlType
        End Get
        Set(ByVal value As enmControlType)
            mControlType = value
            Invalidate()
        End Set
    End Property

    <Category("RadioBtn"), DefaultValue(GetType(enmControlStyle), "Standard")> _
    Public Property ControlStyle() As enmControlStyle
        Get
            Return mControlStyle
        End Get
        Set(ByVal value As enmControlStyle)
            mControlStyle = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Blue and Metalic set the box colours; Custom keeps them as set.
    ''' </summary>
    <Category("RadioBtn"), DefaultValue(GetType(enmColorTheme), "Custom")> _
    Public Property ColorTheme() As enmColorTheme
        Get
            Return mColorTheme
        End Get
        Set(ByVal value As enmColorTheme)
            ' Custom has no case and keeps the current colours; Blue sets the same values as the
            ' field defaults.
            mColorTheme = value
            Select Case value
                Case enmColorTheme.Blue
                    mBackColorEnd = Color.FromArgb(192, 192, 255) : mBorderColor = Color.SteelBlue : mCheckMarkColor = Color.Blue
                Case enmColorTheme.Metalic
                    mBackColorEnd = Color.FromArgb(206, 205, 229) : mBorderColor = Color.FromArgb(78, 77, 110) : mCheckMarkColor = Color.FromArgb(78, 77, 110)
            End Select
            Invalidate()
        End Set
    End Property

    <Category("RadioBtn"), DefaultValue(GetType(Color), "192, 192, 255")> _
    Public Property BackColorEnd() As Color
        Get
            Return mBackColorEnd
        End Get
        Set(ByVal value As Color)
            mBackColorEnd = value
            Invalidate()
        End Set
    End Property

    <Category("RadioBtn"), DefaultValue(GetType(Color), "SteelBlue")> _
    Public Property BorderColor() As Color
        Get
            Return mBorderColor
        End Get
        Set(ByVal value As Color)
            mBorderColor = value
            Invalidate()
        End Set
    End Property

    <Category("RadioBtn"), DefaultValue(GetType(Color), "Blue")> _
    Public Property CheckMarkColor() As Color
        Get
            Return mCheckMarkColor
        End Get
        Set(ByVal value As Color)
            mCheckMarkColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Where the text starts; (-1, -1) puts it right of the box, centred vertically.
    ''' </summary>
    <Category("RadioBtn"), DefaultValue(GetType(Point), "-1, -1")> _
    Public Property TextPosition() As Point
        Get
            Return mTextPosition
        End Get
        Set(ByVal value As Point)
            mTextPosition = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Set when the user changes the state.
    ''' </summary>
    <Category("RadioBtn"), DefaultValue(False)> _
    Public Property Modified() As Boolean
        Get
            Return mModified
        End Get
        Set(ByVal value As Boolean)
            ' The control itself only ever sets this to True; clearing it is up to the caller.
            mModified = value
        End Set
    End Property
#End Region

#Region "Click"
    ''' <summary>
    ''' A click from code: the state changes as for a mouse click, then Click is raised.
    ''' </summary>
    Public Sub RaiseEventClick()
        OnClick(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' A click can only turn an option button on. Clicking one that is already checked leaves
        ' it checked and does not mark Modified.
        If mControlType = enmControlType.OptionButton Then
            If Not mChecked Then mModified = True
            Checked = True
        Else
            ' A check box toggles and is always marked Modified.
            mModified = True
            Checked = Not mChecked
        End If
        ' MyBase.OnClick raises Click after Checked and CheckedChanged, so Click handlers see the
        ' new state.
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        ' Space works like a click, and acts when the key is released.
        If e.KeyCode = Keys.Space Then OnClick(EventArgs.Empty)
        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        mFocused = True
        Invalidate()
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        mFocused = False
        Invalidate()
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub
#End Region

#Region "Painting"
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim G As Graphics = e.Graphics
        G.SmoothingMode = SmoothingMode.AntiAlias
        Dim BX As Integer = 3
        ' The box is 3 px from the left and centred vertically; with Height 23, BY = (23 - 13) \ 2
        ' = 5.
        Dim BY As Integer = (Me.Height - BoxSize) \ 2
        ' CheckBoxOnly centres it horizontally too, so Width 100 gives BX = 43.
        If mControlStyle = enmControlStyle.CheckBoxOnly Then BX = (Me.Width - BoxSize) \ 2
        Dim Box As New Rectangle(BX, BY, BoxSize, BoxSize)
        ' A disabled control uses system colours for the gradient end, the border and the mark.
        Dim Back2 As Color = If(Me.Enabled, mBackColorEnd, SystemColors.Control)
        Dim Brd As Color = If(Me.Enabled, mBorderColor, SystemColors.GrayText)
        Dim Mark As Color = If(Me.Enabled, mCheckMarkColor, SystemColors.GrayText)

        ' The gradient runs from white at the top left to the end colour at the bottom right.
        Using B As New LinearGradientBrush(Box, Color.White, Back2, LinearGradientMode.ForwardDiagonal)
            Using P As New Pen(Brd)
                If mControlType = enmControlType.OptionButton Then
                    G.FillEllipse(B, Box)
                    G.DrawEllipse(P, Box)
                    If mChecked Then
                        Using MB As New SolidBrush(Mark)
                            ' The dot is inset 3 px on each side, so it is 7 px across.
                            G.FillEllipse(MB, Box.X + 3, Box.Y + 3, BoxSize - 6, BoxSize - 6)
                        End Using
                    End If
                Else
                    G.FillRectangle(B, Box)
                    G.DrawRectangle(P, Box)
                    If mChecked Then
                        Using MP As New Pen(Mark, 2)
                            ' The check mark is two strokes fitted inside the 13 px box.
                            G.DrawLines(MP, New Point() {New Point(Box.X + 3, Box.Y + 6), New Point(Box.X + 5, Box.Y + 9), New Point(Box.X + 10, Box.Y + 3)})
                        End Using
                    End If
                End If
            End Using
        End Using

        If mControlStyle <> enmControlStyle.CheckBoxOnly AndAlso Me.Text <> "" Then
            Dim TP As Point = mTextPosition
            Dim TS As Size = TextRenderer.MeasureText(G, Me.Text, Me.Font)
            ' Both coordinates negative selects the automatic place: 4 px right of the box and
            ' centred vertically, so BX = 3 gives X = 20. A single negative coordinate is used as
            ' given.
            If TP.X < 0 AndAlso TP.Y < 0 Then TP = New Point(BX + BoxSize + 4, (Me.Height - TS.Height) \ 2)
            TextRenderer.DrawText(G, Me.Text, Me.Font, TP, If(Me.Enabled, Me.ForeColor, SystemColors.GrayText), TextFormatFlags.NoPrefix)
            ' The focus rectangle surrounds the text only, so a CheckBoxOnly control or one
            ' without text shows no focus cue.
            If mFocused AndAlso Me.ShowFocusCues Then ControlPaint.DrawFocusRectangle(G, New Rectangle(TP.X - 1, TP.Y, TS.Width + 2, TS.Height))
        End If
        ' Base is called last, after the box and text, so Paint handlers draw on top.
        MyBase.OnPaint(e)
    End Sub
#End Region

End Class
