' Implements a combo-style control that shows its current value in the label LBL and paints a
' drop-down button at its right edge, but keeps no item list itself: the value lives in Tag and
' the text in LBL, set by callers, for instance through SetSelectedIndex. A left mouse release, a
' label click or an AutoFind keystroke raises Click. A later change of LBL's text while
' IsClickedValue is set starts TMR, whose tick raises Choice; Enter raises Choice directly.
' Painting is held off until tmrShow first ticks after creation, and that tick also sets the
' baseline for Modified. The mouse handlers keep MState, which OnPaint reads to shade the button,
' and the nested designer adds a text baseline snap line and hides properties from the grid.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.Design.Behavior

<DefaultEvent("Click")> _
<Designer(GetType(Combo.SnapLinesCB))> _
Partial Public Class Combo

#Region "Events"

    ''' <summary>
    ''' Shadows the inherited Click so subscribers receive the label text, whether the raise came
    ''' from an AutoFind keystroke, and the current Tag as SelectedValue.
    ''' </summary>
    Public Shadows Event Click(ByVal sender As Object, ByVal Text As String, ByVal AutoFind As Boolean, ByVal SelectedValue As Object)
    ''' <summary>
    ''' Raised with the current Tag and label text: after a click-driven text change via TMR, on
    ''' Enter, or through RaiseEventChoice.
    ''' </summary>
    Public Event Choice(ByVal sender As Object, ByVal Value As Object, ByVal Text As String)

#End Region

#Region "Members"

#Region "Properties"

    Private _autoFind As Boolean = False
    ''' <summary>
    ''' Holds the one AutoFind character awaiting a response; OnKeyPress toggles it between one
    ''' character and empty, and focus changes clear it.
    ''' </summary>
    Private AutoFindString As String = ""
    Private _backColorUp As Color = Color.White
    Private _backColorDown As Color = Color.DarkGray
    Private _backColorHover As Color = Color.GhostWhite
    Private _backColorHoverDown As Color = Color.CornflowerBlue
    ''' <summary>
    ''' Stays 0 unless BtnWidth is set; the setter turns values from 1 to BO-1 into 0.
    ''' </summary>
    Private _btnWidth As Integer = 0
    ''' <summary>
    ''' Pen colour of the drop-down arrow in OnPaint.
    ''' </summary>
    Private _borderColor As Color = Color.Navy
    ''' <summary>
    ''' Backs the BorderColor property and colours the outline and the separator line in OnPaint.
    ''' </summary>
    Private _borderColorFocus As Color = Color.LightSlateGray
    Private _backColor As Color = Color.White
    Private _foreColor As Color = Color.Black
    ''' <summary>
    ''' Backs SelectionBackColor; OnGotFocus paints the label background with it when AllowSelection
    ''' is on.
    ''' </summary>
    Private _foreColorFocus As Color = Color.DodgerBlue
    Private _selectionForeColor As Color = Color.Black
    Private _selectionBorderColor As Color = Color.Navy
    ''' <summary>
    ''' Holds the outline colour while the control has focus under AllowSelection, so OnLostFocus
    ''' can put it back.
    ''' </summary>
    Private _selectionBorderFocusColor As Color = Color.LightSlateGray
    Private _backColorDisabled As Color = Color.LightGray
    Private _disabledBackColorFromParent As Boolean = True
    Private _foreColorDisabledView As Color = Color.Gray
    Private _disabledViewGrayed As Boolean = True
    Private _requiredColor As Color = Color.Red
    Private _autoFindColor As Color = Color.Blue
    Private _selIndex As Integer = -1
    Private _selectedValue As Object = Nothing
    Private _hasFocus As Boolean = False
    ''' <summary>
    ''' When True, LBL_TextChanged does not start TMR, so click-driven changes raise no Choice;
    ''' Enter and RaiseEventChoice still raise it.
    ''' </summary>
    Private _blockevents As Boolean = False
    ''' <summary>
    ''' Control and button dimensions read by OnPaint and the mouse hit tests; CW - BW is the x
    ''' where the button area starts.
    ''' </summary>
    Private CW As Integer = 0
    Private CH As Integer = 0
    Private BW As Integer = 0
    Private BH As Integer = 0
    ''' <summary>
    ''' Smallest non-zero button width BtnWidth accepts: one pixel wider than the system vertical
    ''' scroll bar.
    ''' </summary>
    Private BO As Integer = SystemInformation.VerticalScrollBarWidth + 1
    Private BtnRect As New Rectangle
    ''' <summary>
    ''' Read by OnPaint to choose the button gradient and to drop the arrow one pixel while pressed.
    ''' </summary>
    Private MState As STATE = STATE.Out
    Private _required As Boolean = False
    Private _allowClear As Boolean = False
    Private _allowSelection As Boolean = False
    Private _clearOnDisable As Boolean = True
    Private _commonClick As Boolean = True
    ''' <summary>
    ''' Set after Click handlers return and cleared by every LBL text change and by OnGotFocus; only
    ''' the first text change while it is set starts TMR.
    ''' </summary>
    Private IsClickedValue As Boolean = False
    ''' <summary>
    ''' Tag snapshot taken when Modified is set to False; Modified compares Tag against it.
    ''' </summary>
    Private _selVal As Object = Nothing

#End Region

    ''' <summary>
    ''' Off-screen bitmap OnPaint draws into; created at CW by CH on first paint and disposed on
    ''' resize so the next paint recreates it at the new size.
    ''' </summary>
    Private BMPTXT As Bitmap = Nothing
    ''' <summary>
    ''' Stays False until tmrShow ticks, so OnPaint draws nothing and Modified reports False before
    ''' then.
    ''' </summary>
    Private _created As Boolean = False

#End Region

#Region "Initialization"

    Public Sub New()

        MyBase.New()

        _created = False

        InitializeComponent()

        ' User painting with double buffering and all painting in WM_PAINT, together with the
        ' empty OnPaintBackground, means the screen only ever receives the finished bitmap,
        ' avoiding flicker.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        UpdateStyles()

    End Sub

    ''' <summary>
    ''' Click is raised before IsClickedValue is set, so a label change made inside a Click handler
    ''' sees the flag's earlier value; only a change after the handlers return counts as
    ''' click-driven.
    ''' </summary>
    Private Sub RaiseEventClick(ByVal Text As String, ByVal AutoFind As Boolean)
        RaiseEvent Click(Me, Text, AutoFind, Tag)
        IsClickedValue = True
    End Sub

    ''' <summary>
    ''' Raises Choice at once with the current Tag and label text, bypassing TMR and
    ''' BlockEventChoice.
    ''' </summary>
    Public Sub RaiseEventChoice()
        RaiseEvent Choice(Me, Tag, LBL.Text)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Finds the first row whose column 0 equals Index, then stores Index in Tag and column 1's
    ''' text in LBL; with no match nothing changes. Example: rows (3,"Ann") and (5,"Bob") with Index
    ''' 5 give Tag 5 and text "Bob".
    ''' </summary>
    Public Sub SetSelectedIndex(ByRef DT As DataTable, ByVal Index As Integer)

        ' A row whose column 0 cannot be compared with an integer makes the assignment fail;
        ' execution resumes at the If with isMatch still False, so that row is skipped.
        On Error Resume Next

        For Each DR As DataRow In DT.Rows

            Dim isMatch As Boolean = False
            isMatch = (DR(0) = Index)
            If isMatch Then
                Tag = Index
                ' Setting the text fires LBL_TextChanged, so if IsClickedValue is set at that
                ' moment this also leads to Choice via TMR.
                LBL.Text = DR(1).ToString
                Exit For
            End If

        Next

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Focusing first lets OnGotFocus apply the selection colours before Click is raised.
    ''' </summary>
    Private Sub LBL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBL.Click
        Me.Focus()
        If _commonClick = True Then RaiseEventClick(LBL.Text, False)
    End Sub

    ''' <summary>
    ''' Each text change consumes the flag: it is cleared whether or not TMR was started, so a
    ''' second change needs a new click.
    ''' </summary>
    Private Sub LBL_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBL.TextChanged
        If _blockevents = False Then
            If IsClickedValue = True Then
                TMR.Start()
            End If
        End If
        IsClickedValue = False
    End Sub

    Private Sub TMR_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TMR.Tick
        ' Stopping first makes each TMR start produce one Choice, raised from the message loop
        ' after the text change has finished.
        TMR.Stop()
        RaiseEvent Choice(Me, Tag, LBL.Text)
    End Sub

    ''' <summary>
    ''' One-shot tick after creation: enables painting, resets Tag to -1 and records -1 as the
    ''' unmodified baseline through Modified = False.
    ''' </summary>
    Private Sub tmrShow_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrShow.Tick
        tmrShow.Stop()
        Me._created = True
        Me.Invalidate()
        Tag = -1
        Me.Modified = False
    End Sub

#End Region

#Region "Properties"

#Region "Control Prop"

    <DefaultValue(False)> _
    Public Property AllowClear() As Boolean
        Get
            Return _allowClear
        End Get
        Set(ByVal Value As Boolean)
            _allowClear = Value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property AllowSelection() As Boolean
        Get
            Return _allowSelection
        End Get
        Set(ByVal Value As Boolean)
            _allowSelection = Value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property AutoFind() As Boolean
        Get
            Return _autoFind
        End Get
        Set(ByVal value As Boolean)
            _autoFind = value
            Invalidate()
        End Set
    End Property

    <DefaultValue(0)> _
    Public Property BtnWidth() As Integer
        Get
            Return _btnWidth
        End Get
        Set(ByVal Value As Integer)
            ' Example: with a 17 pixel scroll bar BO is 18, so 10 becomes 0 while 0, 18 and 30 are
            ' kept; negative values pass unchanged.
            If Value > 0 AndAlso Value < BO Then
                _btnWidth = 0
            Else
                _btnWidth = Value
            End If
            ComputeSize()
            Invalidate()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ClearOnDisable() As Boolean
        Get
            Return _clearOnDisable
        End Get
        Set(ByVal Value As Boolean)
            _clearOnDisable = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property CommonClick() As Boolean
        Get
            Return _commonClick
        End Get
        Set(ByVal Value As Boolean)
            _commonClick = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property DisableViewGrayed() As Boolean
        Get
            Return _disabledViewGrayed
        End Get
        Set(ByVal value As Boolean)
            _disabledViewGrayed = value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property DisabledBackColorFromParent() As Boolean
        Get
            Return _disabledBackColorFromParent
        End Get
        Set(ByVal Value As Boolean)
            _disabledBackColorFromParent = Value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property Required() As Boolean
        Get
            Return _required
        End Get
        Set(ByVal Value As Boolean)
            _required = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Text lives only in LBL; OnCreateControl clears LBL, so text set before the control is
    ''' created does not survive.
    ''' </summary>
    <Bindable(True, BindingDirection.TwoWay)> _
    <DefaultValue("")> _
    <Browsable(False)> _
    Public Overrides Property Text() As String
        Get
            Return LBL.Text
        End Get
        Set(ByVal value As String)
            LBL.Text = value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Font), "Tahoma, 9.75pt")> _
    Public Overloads Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As Font)
            MyBase.Font = Value
        End Set
    End Property

    <DefaultValue(False)> _
    <Browsable(False)> _
    Public Property Modified() As Boolean
        Get
            ' Example: after the tmrShow tick Tag and the baseline are both -1, so False;
            ' SetSelectedIndex with 5 makes Tag 5 and the result True until Modified is set to
            ' False again.
            If _created Then
                If Tag Is Nothing Then
                    Return False
                Else
                    If Tag = _selVal Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Setting True forces Tag to -2 so it differs from the -1 baseline set at creation;
            ' setting False makes the current Tag the new baseline.
            If Value Then
                Tag = -2
            Else
                _selVal = Tag
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tag carries the selected value: SetSelectedIndex writes it, Click and Choice pass it, and
    ''' Modified compares it.
    ''' </summary>
    <DefaultValue(-1)> _
    Public Shadows Property Tag() As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            MyBase.Tag = value
        End Set
    End Property

#End Region

#Region "Visual Prop"

    ''' <summary>
    ''' Reads and writes _borderColorFocus, which OnPaint uses for the outline; _borderColor stays
    ''' the arrow colour.
    ''' </summary>
    <DefaultValue(GetType(Color), "LightSlateGray")> _
    Public Property BorderColor() As Color
        Get
            Return _borderColorFocus
        End Get
        Set(ByVal Value As Color)
            _borderColorFocus = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "White")> _
    Public Overrides Property BackColor() As Color
        Get
            Return _backColor
        End Get
        Set(ByVal Value As Color)
            ' Kept in a field as well as on LBL because OnEnabledChanged and OnLostFocus restore
            ' LBL from the field.
            LBL.BackColor = Value
            _backColor = Value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Black")> _
    Public Overrides Property ForeColor() As Color
        Get
            Return _foreColor
        End Get
        Set(ByVal Value As Color)
            LBL.ForeColor = Value
            _foreColor = Value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Gray")> _
    Public Property ForeColorDisabled() As Color
        Get
            Return _foreColorDisabledView
        End Get
        Set(ByVal value As Color)
            _foreColorDisabledView = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "LightGray")> _
    Public Property BackColorDisabled() As Color
        Get
            Return _backColorDisabled
        End Get
        Set(ByVal value As Color)
            _backColorDisabled = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Red")> _
    Public Property RequiredColor() As Color
        Get
            Return _requiredColor
        End Get
        Set(ByVal Value As Color)
            _requiredColor = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Blue")> _
    Public Property AutoFindColor() As Color
        Get
            Return _autoFindColor
        End Get
        Set(ByVal Value As Color)
            _autoFindColor = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Maps to _foreColorFocus, the label background while AllowSelection gives focus colours.
    ''' </summary>
    <DefaultValue(GetType(Color), "DodgerBlue")> _
    Public Property SelectionBackColor() As Color
        Get
            Return _foreColorFocus
        End Get
        Set(ByVal Value As Color)
            _foreColorFocus = Value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Black")> _
    Public Property SelectionForeColor() As Color
        Get
            Return _selectionForeColor
        End Get
        Set(ByVal Value As Color)
            _selectionForeColor = Value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Navy")> _
    Public Property SelectionBorderColor() As Color
        Get
            Return _selectionBorderColor
        End Get
        Set(ByVal Value As Color)
            _selectionBorderColor = Value
        End Set
    End Property

#End Region

    <DefaultValue(False)> _
    <Browsable(False)> _
    Public Property BlockEventChoice() As Boolean
        Get
            Return _blockevents
        End Get
        Set(ByVal Value As Boolean)
            _blockevents = Value
        End Set
    End Property

#End Region

#Region "Overrided Methods"

    Protected Overrides Sub OnCreateControl()

        ' Runs the layout, clears the label and starts tmrShow; OnPaint stays off until its first
        ' tick.
        ComputeSize()
        LBL.BackColor = BackColor
        LBL.Text = ""
        tmrShow.Start()
        MyBase.OnCreateControl()

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        If Not _created Then Exit Sub

        If BMPTXT Is Nothing Then BMPTXT = New Bitmap(CW, CH)

        Dim G As Graphics = Graphics.FromImage(BMPTXT)

        G.SmoothingMode = Drawing2D.SmoothingMode.None

        Dim RBX As New Rectangle(0, 0, CW - 1, CH - 1)

        Dim P, PF As Pen
        ' Disabled with DisableViewGrayed draws outline and arrow in the disabled fore colour;
        ' otherwise the outline uses BorderColor and the arrow _borderColor.
        If Enabled = False AndAlso _disabledViewGrayed = True Then
            P = New Pen(_foreColorDisabledView)
            PF = New Pen(_foreColorDisabledView)
        Else
            P = New Pen(_borderColorFocus)
            PF = New Pen(_borderColor)
        End If

        Dim LGB As Drawing2D.LinearGradientBrush

        ' A pressed button swaps the hover colours so the gradient runs the other way; any other
        ' state, including Disabled, gets a flat fill from the parent's back colour or
        ' BackColorDisabled.
        If MState = STATE.Out Then
            LGB = New Drawing2D.LinearGradientBrush(BtnRect, _backColorUp, _backColorDown, Drawing2D.LinearGradientMode.Vertical)
        ElseIf MState = STATE.HoverButton Then
            LGB = New Drawing2D.LinearGradientBrush(BtnRect, _backColorHover, _backColorHoverDown, Drawing2D.LinearGradientMode.Vertical)
        ElseIf MState = STATE.DownButton Then
            LGB = New Drawing2D.LinearGradientBrush(BtnRect, _backColorHoverDown, _backColorHover, Drawing2D.LinearGradientMode.Vertical)
        Else
            If _disabledBackColorFromParent = True Then
                LGB = New Drawing2D.LinearGradientBrush(BtnRect, Parent.BackColor, Parent.BackColor, Drawing2D.LinearGradientMode.Vertical)
            Else
                LGB = New Drawing2D.LinearGradientBrush(BtnRect, _backColorDisabled, _backColorDisabled, Drawing2D.LinearGradientMode.Vertical)

            End If
        End If

        G.FillRectangle(LGB, BtnRect)

        ' Traced for a button 21 high, at left 80 and 18 wide: MG = 6, PY = 21 - (21 - 6) \ 2 = 14
        ' (15 when pressed), SY = EY = 9, MX = 89, PX = 84, SX = 94.
        Dim W As Integer = 11
        Dim MG As Integer = (W + 1) \ 2

        Dim PY As Integer = (BtnRect.Height - MG) \ 2
        PY = CInt(BtnRect.Height - PY + IIf(MState = STATE.DownButton, 1, 0))
        Dim SY As Integer = PY - MG + 1
        Dim EY As Integer = SY

        Dim MX As Integer = BtnRect.Left + Int(BtnRect.Width \ 2)
        Dim PX As Integer = CInt(MX - (W - 1) / 2)
        Dim SX As Integer = PX + W - 1
        ' Each pass draws a downward chevron from the tip (MX, PY - I) to (PX + I, SY) and (SX -
        ' I, EY); raising the tip and pulling the arms in one pixel per pass fills the triangle,
        ' e.g. pass 3 runs from (89, 11) to x 87 and 91 at y 9.
        For I As Integer = 0 To 3
            G.DrawLine(PF, MX, PY - I, PX + I, SY)
            G.DrawLine(PF, MX, PY - I, SX - I, EY)
        Next

        ' RBX is one pixel smaller than CW by CH because DrawRectangle includes its right and
        ' bottom edges.
        G.DrawLine(P, BtnRect.Left, 1, BtnRect.Left, CH - 1)
        G.DrawRectangle(P, RBX)

        ' REQUIRED
        If _required AndAlso Enabled Then
            Dim SB As New SolidBrush(_requiredColor)
            ' A 3 by 3 marker centred on the arrow's column near the top of the button.
            G.FillRectangle(SB, New Rectangle(MX - 1, BtnRect.Y + 2, 3, 3))
            SB.Dispose()
        End If

        ' AUTOFIND
        If _autoFind AndAlso Enabled AndAlso LBL.Text.Length = 0 Then
            ' Drawn only while the label is empty, at the bottom of the button, marking that
            ' typing will trigger AutoFind.
            Dim SB As New SolidBrush(_autoFindColor)
            G.FillRectangle(SB, New Rectangle(MX - 1, BtnRect.Bottom - 5, 3, 3))
            SB.Dispose()
        End If

        P.Dispose()
        PF.Dispose()

        LGB.Dispose()
        G.Dispose()

        e.Graphics.DrawImageUnscaled(BMPTXT, 0, 0)

    End Sub

    ''' <summary>
    ''' Left empty so the background is not erased before the bitmap covers it.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' Enabled returns to Out with normal colours; disabled and grayed switches to Disabled with
    ''' grey text and a parent or BackColorDisabled background; disabled without graying keeps
    ''' normal colours and the current MState.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)

        If Enabled = True Then

            MState = STATE.Out
            LBL.ForeColor = _foreColor
            LBL.BackColor = _backColor
        ElseIf _disabledViewGrayed = True Then

            LBL.ForeColor = _foreColorDisabledView
            MState = STATE.Disabled
            If _disabledBackColorFromParent = True Then
                If Parent Is Nothing Then
                    LBL.BackColor = _backColorDisabled
                Else
                    LBL.BackColor = Parent.BackColor
                End If
            Else
                LBL.BackColor = _backColorDisabled
            End If
        Else
            LBL.BackColor = _backColor
            LBL.ForeColor = _foreColor
        End If

        Invalidate()
        MyBase.OnEnabledChanged(e)

    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)

        ' OnPaint only creates the bitmap when it is Nothing, so it must be dropped here or it
        ' would keep the old size; assigning Width and Height below can raise another resize,
        ' which repeats the same steps.
        If Not BMPTXT Is Nothing Then
            BMPTXT.Dispose()
            BMPTXT = Nothing
        End If

        If Width < 24 Then Width = 24
        Height = 23

        ComputeSize()
        Invalidate()

        MyBase.OnResize(e)

    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)

        ' The current outline colour is saved before BorderColor is overwritten, so OnLostFocus
        ' can restore it.
        If _allowSelection Then
            LBL.BackColor = _foreColorFocus
            LBL.ForeColor = _selectionForeColor
            _selectionBorderFocusColor = _borderColorFocus
            BorderColor = _selectionBorderColor
        End If

        ' Focus restarts AutoFind and forgets earlier clicks, so no earlier click leads to Choice.
        AutoFindString = ""

        IsClickedValue = False

        MyBase.OnGotFocus(e)

    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)

        If _allowSelection Then
            LBL.BackColor = _backColor
            LBL.ForeColor = _foreColor
            BorderColor = _selectionBorderFocusColor
        End If

        AutoFindString = ""

        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)

        MState = STATE.Out
        Invalidate()
        MyBase.OnMouseLeave(e)

    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Button hit test; example CW 100 and BW 18 make x 82 and up the button.
        If e.X >= CW - BW Then MState = STATE.HoverButton Else MState = STATE.Out
        Invalidate()
        MyBase.OnMouseMove(e)

    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.X >= CW - BW Then MState = STATE.DownButton Else MState = STATE.Out
        Invalidate()
        MyBase.OnMouseDown(e)

    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' On release the state goes back to hover or out by the same hit test.
        If e.X >= CW - BW Then MState = STATE.HoverButton Else MState = STATE.Out

        ' Releasing the left button anywhere on the control raises Click, whatever CommonClick is
        ' set to.
        If e.Button = MouseButtons.Left AndAlso ClientRectangle.Contains(e.Location) Then RaiseEventClick(LBL.Text, False)
        Invalidate()
        MyBase.OnMouseUp(e)

    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Arrow keys would otherwise be taken for focus navigation; they are passed to OnKeyDown
        ' and reported handled so focus stays. keyData includes modifier bits, so Shift plus an
        ' arrow takes the default path.
        If keyData = Keys.Right Or keyData = Keys.Left Or keyData = Keys.Up Or keyData = Keys.Down Then
            OnKeyDown(New KeyEventArgs(keyData))
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If

    End Function

#Region "KeyDown"

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Parsed as (Control And KeyCode = D) AndAlso AllowClear; Ctrl+D clears only the text, and
        ' Tag keeps its value.
        If e.Control And e.KeyCode = Keys.D AndAlso _allowClear Then
            LBL.Text = ""
            Invalidate()
        End If

        MyBase.OnKeyDown(e)

    End Sub

#End Region

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Enter arrives as carriage return, code 13, which equals Keys.Enter.
        Dim keyc As Integer = Asc(e.KeyChar)

        ' ENTER
        If keyc = Keys.Enter Then
            If LBL.Text.Length > 0 Then
                ' Enter skips TMR and BlockEventChoice, and only fires when the label has text.
                RaiseEvent Choice(Me, Tag, LBL.Text)
            End If

        ' AutoFind
        ElseIf keyc >= 33 AndAlso _autoFind = True AndAlso LBL.Text = "" Then
            ' Printable keys (code 33 and up, so not space or control keys) alternate: one raises
            ' Click with AutoFind True, the next only clears the buffer. Example: typing a, b, c
            ' raises Click for "a" and "c".
            If AutoFindString = "" Then
                AutoFindString = e.KeyChar
                RaiseEventClick(AutoFindString, True)
            Else
                AutoFindString = ""
            End If

        End If

        MyBase.OnKeyPress(e)

    End Sub

#End Region

#Region "Design Mode Stuff"
    ''' <summary>
    ''' Designer for Combo that adds the label's text baseline as a snap line and hides properties
    ''' from the grid.
    ''' </summary>
    Public Class SnapLinesCB
        Inherits ControlDesigner

        Public Overrides ReadOnly Property SnapLines() As System.Collections.IList
            Get
                Dim S As IList = MyBase.SnapLines
                Dim C As Combo = TryCast(Control, Combo)
                If C Is Nothing Then Return S
                ' A temporary designer for LBL supplies its snap lines and is disposed in the
                ' Finally block.
                Dim D As IDesigner = TypeDescriptor.CreateDesigner(CType(C.LBL, System.ComponentModel.IComponent), GetType(IDesigner))
                If D Is Nothing Then Return S
                D.Initialize(C.LBL)
                Try
                    Dim CD As ControlDesigner = TryCast(D, ControlDesigner)
                    If CD Is Nothing Then Return S
                    For Each SLN As SnapLine In CD.SnapLines
                        If SLN.SnapLineType = SnapLineType.Baseline Then
                            ' The offset is relative to LBL, so LBL.Top moves it into Combo
                            ' coordinates; only the first baseline is copied.
                            S.Add(New SnapLine(SnapLineType.Baseline, SLN.Offset + C.LBL.Top, SLN.Filter, SLN.Priority))
                            Exit For
                        End If
                    Next
                Finally
                    If (Not D Is Nothing) Then
                        D.Dispose()
                    End If
                End Try
                Return S
            End Get
        End Property

        ''' <summary>
        ''' Remove unwanted browsable properties from the Properties grid
        ''' </summary>
        Protected Overrides Sub PostFilterProperties(ByVal Properties As System.Collections.IDictionary)

            ' A name removed twice leaves the dictionary unchanged the second time.
            MyBase.PostFilterProperties(Properties)
            With Properties
                .Remove("BtnWidth")
                .Remove("CommonClick")
                .Remove("RequiredColor")
                .Remove("Required")
                .Remove("SelectionBackColor")
                .Remove("Modified")
                .Remove("BorderColor")
                .Remove("SelectionForeColor")
                .Remove("SelectionBorderColor")
                .Remove("RequiredColor")
                .Remove("AutoFind")
                .Remove("AutoFindColor")
                .Remove("CommonClick")
                .Remove("BtnWidth")
                .Remove("BlockEventChoice")
                .Remove("AllowClear")
                .Remove("AllowSelection")
                .Remove("Modified")
                .Remove("BorderColor")
                .Remove("DisabledBackColorFromParent")
                .Remove("BackColorDisabled")
                .Remove("ForeColorDisabled")
                .Remove("DisableViewGrayed")
            End With

        End Sub

    End Class

#End Region

#Region "Types"

    ''' <summary>
    ''' OnPaint shades Out, HoverButton and DownButton; every other value gets the flat disabled
    ''' fill.
    ''' </summary>
    Private Enum STATE As Byte
        Disabled = 0
        Out = 1
        HoverButton = 2
        DownButton = 3
        HoverBox = 4
    End Enum

#End Region

End Class
