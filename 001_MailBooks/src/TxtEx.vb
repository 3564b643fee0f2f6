' Wraps T in a custom-painted WinForms control that draws its own border, state-dependent back
' color and small corner markers, and re-raises T's keyboard, mouse and focus events as its own.
' Typed characters go through m_KeyPress and m_ValEnterKey, which filter them against
' AllowedSimbols or BannedSimbols, turn Enter into Tab presses and move on when the box fills.
' FormatTextBox reshapes the text when focus is lost and when TimerText ticks after a Text
' assignment. The host calls LengthValidate, TextValidate and RangeValidate to check content;
' failures go out through ConditionError, and length failures are also kept in the m_ErrorFlags
' string that ErrorFlags reads back as a bit mask. m_InitialText is the baseline behind Modified,
' and m_Setting, set by OnPaint, decides whether the Text setter or T's TextChanged handler raises
' TextChanged. The nested SnapLinesTB designer adds T's text baseline so the control aligns with
' other text controls in the form designer.
Option Explicit On
<System.ComponentModel.Designer(GetType(TxtEx.SnapLinesTB))>
<System.ComponentModel.DefaultEvent("TextChanged")>
Partial Public Class TxtEx : Inherits System.Windows.Forms.Control

#Region "Events"
    ''' <summary>
    ''' Raised by the validation methods and by m_ValEnterKey with a single e_CondErr value per
    ''' call, and only when the caller did not ask to block error events.
    ''' </summary>
    Public Event ConditionError(ByVal ConditionError As e_CondErr)
    ''' <summary>
    ''' These events shadow the base Control events; the handlers below raise them with T as sender,
    ''' so subscribers see T rather than this control as the source.
    ''' </summary>
    Public Event Click(sender As Object, e As System.EventArgs)
    Public Event GotFocus(sender As Object, e As System.EventArgs)
    Public Event KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
    Public Event KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
    Public Event LostFocus(sender As Object, e As System.EventArgs)
    Public Event MouseEnter(sender As Object, e As System.EventArgs)
    Public Event MouseLeave(sender As Object, e As System.EventArgs)
    Public Event MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
    Public Event PreviewKeyDown(sender As Object, e As System.Windows.Forms.PreviewKeyDownEventArgs)
    Public Event TextChanged(sender As Object, e As System.EventArgs)
    ''' <summary>
    ''' Raised from m_KeyPress with the first printable character typed into an empty read-only box
    ''' while AutoFind is on, so a handler can start a search from that character.
    ''' </summary>
    Public Event AutoFindStart(sender As Object, Text As String)
#End Region

#Region ".Fields"
    ''' <summary>
    ''' SetToolTip on this ToolTip is driven from m_TextChanged, either with the full text
    ''' (AutoToolTipText) or with the strings given to SetTTT.
    ''' </summary>
    Public WithEvents TTT As ToolTip = New ToolTip
    ''' <summary>
    ''' Assigned to T in the constructor and replaced by m_ContextMenuStripChanged whenever this
    ''' control's own ContextMenuStrip changes.
    ''' </summary>
    Private cms As New ContextMenuStrip

    Private m_ErrorCond As e_CondErr
    ''' <summary>
    ''' One character per length error, left to right: position 1 is LongText, 2 is ShortText, 3 is
    ''' DiapasonError, the same order as the low bits of e_CondErr. The constructor overwrites this
    ''' initial value.
    ''' </summary>
    Private m_ErrorFlags As String = "0000000000000"

    Private m_BorderColor As Color = Color.LightSlateGray
    Private m_BackColorNormal As Color = Color.White
    Private m_ReadOnlyBackColor As Color = Color.FromArgb(255, 240, 240)
    Private m_RequiredColor As Color = Color.Red
    Private m_Required As Boolean = False
    Private m_AutoFind As Boolean = False
    Private m_Focus As Boolean = False
    ''' <summary>
    ''' Typed as Object, so the getter converts it with CByte and m_TimerFocusTick compares it to
    ''' e_CursorPos at run time.
    ''' </summary>
    Private m_OnFocusCursorPosition As Object = e_CursorPos.EndOfText
    ''' <summary>
    ''' Baseline text for Modified and for the Text setter's change test; cleared together with the
    ''' text when a disabled box repaints with ClearOnDisable on.
    ''' </summary>
    Private m_InitialText As String = ""
    Private m_Value As Integer = 0
    Private m_TagType As e_TagTypes = e_TagTypes.Object
    ''' <summary>
    ''' Off-screen bitmap that OnPaint draws into; it is created at the control's size on first use,
    ''' and m_ControlResize disposes it so the next paint recreates it at the new size.
    ''' </summary>
    Private m_Buffer As Bitmap = Nothing
    ''' <summary>
    ''' False until the first OnPaint sets it. While False the Text setter raises TextChanged
    ''' itself; once True, T's TextChanged handler raises it instead.
    ''' </summary>
    Private m_Setting As Boolean = False
    Private m_ReadOnlyShowTTT As Boolean = False
    Private m_ToolTipTextEmptyBox As String = ""
    Private m_ToolTipTextFillBox As String = ""
    Private m_CharNum As Byte = 0
#End Region

#Region ".Names"
    ''' <summary>
    ''' Bit flags stored in AutoSettings and tested with And. If both EnterAsTab and EnterAsTabTab
    ''' are set, EnterAsTab is tested first, so Enter sends one Tab.
    ''' </summary>
    Public Enum e_Autos As Byte
        None = 0
        AutoTrim = 1
        AutoTab = 2
        AutoToolTipText = 4
        EnterAsTab = 8
        EnterAsTabTab = 16
        OnFocusSelectText = 32
    End Enum

    ''' <summary>
    ''' Bit flags held by NumbersOnly.
    ''' </summary>
    Public Enum e_NumsTB As Byte
        None = 0
        Numbers = 1
        Dot = 2
        Plus = 4
        Minus = 8
    End Enum

    ''' <summary>
    ''' Chooses the typed zero (or Nothing, or an empty string) that m_SetTagType puts into Tag.
    ''' </summary>
    Public Enum e_TagTypes As Byte
        [Object]
        [String]
        [Long]
        [Integer]
        [Short]
        [Byte]
    End Enum

    ''' <summary>
    ''' Each value is a distinct power of two so they can be combined as a mask; ErrorFlags returns
    ''' LongText, ShortText and DiapasonError in these bit positions.
    ''' </summary>
    Public Enum e_CondErr As Short
        NoError = 0
        LongText = 1
        ShortText = 2
        DiapasonError = 4
        LongTextKeyValidate = 8
        RangeError = 16
        MismatchType = 32
        OverLimit = 64
        BelowLimit = 128
        OutOfRange = 256
        OutsideAllowedSimbols = 512
        InsideBannedSimbols = 1024
    End Enum

    Public Enum e_CursorPos As Byte
        BeginOfText = 0
        EndOfText = 1
    End Enum
#End Region

#Region ".Properties"
    ''' <summary>
    ''' At run time a new TagType immediately resets Tag to that type's empty value; in the designer
    ''' only the setting is stored.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(e_TagTypes), "Object")>
    Public Property TagType As e_TagTypes
        Set(value As e_TagTypes)
            Me.m_TagType = value
            If Not Me.DesignMode Then
                m_SetTagType()
            End If
        End Set
        Get
            Return Me.m_TagType
        End Get
    End Property

    ''' <summary>
    ''' Plain stored number; nothing in this class reads or writes it besides this property.
    ''' </summary>
    <System.ComponentModel.DefaultValue(0)>
    <System.ComponentModel.Browsable(False)>
    Public Property Value As Integer
        Set(ByVal value As Integer)
            Me.m_Value = value
        End Set

        Get
            Return Me.m_Value
        End Get
    End Property

    ''' <summary>
    ''' Repaint so OnPaint can add or remove the AutoFind marker at the bottom-left corner.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)>
    Public Property AutoFind As Boolean
        Get
            Return Me.m_AutoFind
        End Get
        Set(ByVal value As Boolean)
            Me.m_AutoFind = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "Blue")>
    Public Property AutoFindColor As Color = Color.Blue

    ''' <summary>
    ''' Forwards to T; OnPaint also assigns T's back color on each repaint from the enabled,
    ''' read-only and focus state.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Overrides Property BackColor As Color
        Set(ByVal Value As Color)
            Me.T.BackColor = Value
            Me.Invalidate()
        End Set
        Get
            Return Me.T.BackColor
        End Get
    End Property

    ''' <summary>
    ''' Also applies the color at once through BackColor, and is the color OnPaint uses when the box
    ''' is enabled, editable and unfocused.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Color), "White")>
    Public Property BackColorNormal As Color
        Set(ByVal Value As Color)
            Me.m_BackColorNormal = Value
            Me.BackColor = Value
        End Set
        Get
            Return Me.m_BackColorNormal
        End Get
    End Property

    ''' <summary>
    ''' When True, Ctrl+D or Ctrl+Delete empties the box in m_KeyDown, even when it is read-only.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)>
    Public Property AllowClear As Boolean = False

    <System.ComponentModel.DefaultValue(False)>
    Public Property AcceptsReturn As Boolean
        Get
            Return Me.T.AcceptsReturn
        End Get
        Set(ByVal value As Boolean)
            Me.T.AcceptsReturn = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Property AcceptsTab As Boolean
        Get
            Return Me.T.AcceptsTab
        End Get
        Set(ByVal value As Boolean)
            Me.T.AcceptsTab = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "LightSlateGray")>
    Public Property BorderColor As Color
        Get
            Return Me.m_BorderColor
        End Get
        Set(value As Color)
            Me.m_BorderColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When not empty, only these characters may be typed; BannedSimbols is then ignored by
    ''' m_ValEnterKey.
    ''' </summary>
    <System.ComponentModel.DefaultValue("")>
    Public Property AllowedSimbols As String = ""

    ''' <summary>
    ''' Characters rejected by m_ValEnterKey, used only while AllowedSimbols is empty.
    ''' </summary>
    <System.ComponentModel.DefaultValue("")>
    Public Property BannedSimbols As String = ""

    <System.ComponentModel.DefaultValue(GetType(e_NumsTB), "None")>
    Public Property NumbersOnly As e_NumsTB = e_NumsTB.None

    <System.ComponentModel.DefaultValue(GetType(e_Autos), "None")>
    Public Property AutoSettings As e_Autos = e_Autos.None

    ''' <summary>
    ''' Format applied by FormatTextBox; an empty string turns formatting off.
    ''' </summary>
    <System.ComponentModel.DefaultValue("")>
    Public Property TextFormat As String = ""

    ''' <summary>
    ''' ValueMin and ValueMax both 0 switch range checks off; 0 on just one side leaves that side
    ''' unbounded in RangeValidate.
    ''' </summary>
    <System.ComponentModel.DefaultValue(0R)>
    Public Property ValueMin As Double = 0R

    <System.ComponentModel.DefaultValue(0R)>
    Public Property ValueMax As Double = 0R

    ''' <summary>
    ''' 0 means no minimum for LengthValidate.
    ''' </summary>
    <System.ComponentModel.DefaultValue(0)>
    Public Property MinLength As Integer = 0

    ''' <summary>
    ''' Stored in T. TimerTextChangedTick treats 0 as 32767 when it truncates, and LengthValidate
    ''' treats 0 as no maximum.
    ''' </summary>
    <System.ComponentModel.DefaultValue(32767)>
    Public Property MaxLength As Integer
        Get
            Return Me.T.MaxLength
        End Get
        Set(ByVal value As Integer)
            Me.T.MaxLength = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "LightGoldenrodYellow")>
    Public Property HoverBackColor As Color = Color.LightGoldenrodYellow

    ''' <summary>
    ''' When True, m_MouseEnter and m_MouseLeave switch between HoverBackColor and BackColorNormal
    ''' for an enabled, editable, unfocused box.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)>
    Public Property HoverEnable As Boolean = False

    <System.ComponentModel.DefaultValue(GetType(Color), "255,240,240")>
    Public Property ReadOnlyBackColor As Color
        Set(ByVal Value As Color)
            Me.m_ReadOnlyBackColor = Value
            Me.Invalidate()
        End Set
        Get
            Return Me.m_ReadOnlyBackColor
        End Get
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "Honeydew")>
    Public Property OnFocusBackColor As Color = Color.Honeydew

    <System.ComponentModel.DefaultValue(GetType(e_CursorPos), "EndOfText")>
    Public Property OnFocusCursorPosition As e_CursorPos
        Set(ByVal value As e_CursorPos)
            ' Stored into the Object field; the getter turns it back into the enum through a Byte.
            Me.m_OnFocusCursorPosition = value
        End Set
        Get
            Return CType(CByte(Me.m_OnFocusCursorPosition), e_CursorPos)
        End Get
    End Property

    ''' <summary>
    ''' When True and the box is disabled while its form is enabled, OnPaint empties the text and
    ''' the baseline on the next repaint.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)>
    Public Property ClearOnDisable As Boolean = True

    <System.ComponentModel.DefaultValue(GetType(CharacterCasing), "Normal")>
    Public Overloads Property CharacterCasing As CharacterCasing
        Get
            Return Me.T.CharacterCasing
        End Get
        Set(ByVal Value As CharacterCasing)
            Me.T.CharacterCasing = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)>
    Public Overloads Property HideSelection As Boolean
        Get
            Return Me.T.HideSelection
        End Get
        Set(ByVal Value As Boolean)
            Me.T.HideSelection = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)>
    Public Overloads Property ShortcutsEnabled As Boolean
        Get
            Return Me.T.ShortcutsEnabled
        End Get
        Set(ByVal Value As Boolean)
            Me.T.ShortcutsEnabled = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(ScrollBars), "None")>
    Public Overloads Property ScrollBars As ScrollBars
        Set(ByVal Value As ScrollBars)
            Me.T.ScrollBars = Value
        End Set
        Get
            Return Me.T.ScrollBars
        End Get
    End Property

    <System.ComponentModel.DefaultValue(0)>
    <System.ComponentModel.Browsable(False)>
    Public Overloads Property SelectionStart As Integer
        Set(ByVal Value As Integer)
            Me.T.SelectionStart = Value
        End Set
        Get
            Return Me.T.SelectionStart
        End Get
    End Property

    <System.ComponentModel.DefaultValue(0)>
    <System.ComponentModel.Browsable(False)>
    Public Overloads Property SelectionLength As Integer
        Set(ByVal Value As Integer)
            Me.T.SelectionLength = Value
        End Set
        Get
            Return Me.T.SelectionLength
        End Get
    End Property

    <System.ComponentModel.DefaultValue("")>
    <System.ComponentModel.Browsable(False)>
    Public Overloads Property SelectedText As String
        Set(ByVal Value As String)
            Me.T.SelectedText = Value
        End Set
        Get
            Return Me.T.SelectedText
        End Get
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Property BlockEventTextChanged As Boolean = False

    <System.ComponentModel.DefaultValue("")>
    <System.ComponentModel.Bindable(True, System.ComponentModel.BindingDirection.TwoWay)>
    <System.ComponentModel.Browsable(True)>
    Public Overrides Property Text As String
        Set(ByVal Value As String)
            ' In the designer a value that starts with the control's Name is dropped, so the
            ' component name the designer gives a new control as its text is not shown in the box.
            If DesignMode Then
                If Mid(Value, 1, Me.Name.Length) = Me.Name Then
                    Me.T.Text = ""
                Else
                    Me.T.Text = Value
                End If
            Else
                Me.T.Text = Value
            End If

            ' Before the first paint, raise TextChanged here only when the value differs from the
            ' baseline, then make the new text the baseline. After that, T's own TextChanged
            ' handler takes over raising.
            If Not m_Setting Then
                If m_InitialText <> Value Then
                    If BlockEventTextChanged = False Then
                        Dim e As New System.EventArgs
                        RaiseEvent TextChanged(Me, e)
                    End If
                End If

                m_InitialText = Me.T.Text
            End If

            Me.Invalidate()
            ' The TimerText tick applies TextFormat and trims the text to MaxLength after the
            ' assignment has finished.
            TimerText.Start()
        End Set
        Get
            Return Me.T.Text
        End Get
    End Property

    <System.ComponentModel.DefaultValue(0)>
    <System.ComponentModel.Browsable(False)>
    Public Overloads ReadOnly Property TextLength As Integer
        Get
            Return Me.T.TextLength
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DefaultValue(False)>
    Public Overloads Property Modified As Boolean
        Set(ByVal Value As Boolean)
            ' False makes the current text the baseline; True sets a baseline that cannot equal
            ' the text, e.g. "abc" gives "abc*", so the getter reports True until the text or
            ' baseline changes.
            If Value = False Then
                Me.m_InitialText = Me.T.Text
            Else
                Me.m_InitialText = Me.T.Text & "*"
            End If
        End Set
        Get
            ' Modified is a plain comparison of T's text with the baseline kept in m_InitialText.
            If Me.m_InitialText = Me.T.Text Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property InitialText As String
        Get
            Return Me.m_InitialText
        End Get
    End Property

    <System.ComponentModel.DefaultValue(GetType(HorizontalAlignment), "Left")>
    Public Overloads Property TextAlign As HorizontalAlignment
        Set(ByVal Value As HorizontalAlignment)
            Me.T.TextAlign = Value
            Me.Invalidate()
        End Set
        Get
            Return Me.T.TextAlign
        End Get
    End Property

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.DefaultValue(False)>
    Public Overloads Property [ReadOnly] As Boolean
        Get
            Return Me.T.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.T.ReadOnly = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Property Required As Boolean
        Get
            Return Me.m_Required
        End Get
        Set(ByVal value As Boolean)
            Me.m_Required = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "Red")>
    Public Property RequiredColor As Color
        Get
            Return Me.m_RequiredColor
        End Get
        Set(ByVal value As Color)
            Me.m_RequiredColor = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Overloads Property [MultiLine] As Boolean
        Get
            Return Me.T.Multiline
        End Get
        Set(ByVal value As Boolean)
            ' AcceptsReturn follows MultiLine, so a multiline box takes Enter as a new line and a
            ' single-line box does not.
            T.Multiline = value
            If value Then
                AcceptsReturn = True
            Else
                AcceptsReturn = False
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Overloads Property UseSystemPasswordChar As Boolean
        Get
            Return Me.T.UseSystemPasswordChar
        End Get
        Set(ByVal Value As Boolean)
            Me.T.UseSystemPasswordChar = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Overloads Property WordWrap As Boolean
        Get
            Return Me.T.WordWrap
        End Get
        Set(ByVal Value As Boolean)
            Me.T.WordWrap = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ErrorFlags As String
        Get
            ' Reverses the flag string so its first character becomes the lowest bit, then VNV
            ' reads it as binary. Example: flags starting "11" reverse to a string ending "11",
            ' giving 1 + 2 = 3, i.e. LongText Or ShortText.
            ErrorFlags = CStr(VNV(StrReverse(Me.m_ErrorFlags)))
        End Get
    End Property

    ''' <summary>
    ''' OnPaddingChanged raises any side below 4,3,3,3 back to these minimums.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Padding), "4,3,3,3")>
    Public Overloads Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(value As Padding)
            MyBase.Padding = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.Cursor), "IBeam")>
    <System.ComponentModel.Browsable(False)>
    Public Overrides Property Cursor As System.Windows.Forms.Cursor
        Get
            ' The getter always returns the I-beam and the setter discards its value.
            Return System.Windows.Forms.Cursors.IBeam
        End Get
        Set(value As System.Windows.Forms.Cursor)

        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Drawing.Font), "Tahoma, 9.75pt")>
    Public Overloads Property Font As Drawing.Font
        Set(ByVal Value As System.Drawing.Font)
            ' Forwards to T; OnFontChanged, which relays layout, is raised by changes to this
            ' control's own font.
            Me.T.Font = Value
        End Set
        Get
            Return Me.T.Font
        End Get
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Property ShowTTT As Boolean = False
#End Region

#Region "Subs"
    Public Sub New()
        ' InitializeComponent must run first, because every following line touches T or the timers
        ' it sets up.
        Me.InitializeComponent()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
        ' The control itself cannot take focus; focus requests reach T through Focus, Select,
        ' OnGotFocus and OnMouseDown.
        Me.SetStyle(ControlStyles.Selectable, False)
        Me.UpdateStyles()
        Me.Height = 23

        Me.T.ContextMenuStrip = Me.cms

        Me.T.WordWrap = False

        Me.m_ErrorCond = e_CondErr.NoError
        ' Starts the error flags from Const_TxtErrFlgs, replacing the field's initial string.
        Me.m_ErrorFlags = Const_TxtErrFlgs

        ' T is drawn without its own border; OnPaint draws the one-pixel border around the whole
        ' control.
        Me.T.BorderStyle = BorderStyle.None

        ' Neither timer may fire before a focus or text change starts it.
        Me.TimerFocus.Stop()
        Me.TimerText.Stop()
    End Sub
#End Region

#Region ".Methods"

    ''' <summary>
    ''' Shadows Control.Focus so callers focus T directly.
    ''' </summary>
    Public Overloads Sub Focus()
        Me.T.Focus()
    End Sub

    Public Overloads Sub [Select]()
        Me.T.Select()
    End Sub

    Protected Overrides Sub OnCreateControl()
        ' Lays out T inside the padding before the control is first shown.
        m_ControlResize()
        Me.Invalidate()
        MyBase.OnCreateControl()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Any drawing error skips to the next statement, so a failed step never stops the rest of
        ' the paint.
        On Error Resume Next
        Dim Width2 As Integer = Me.Width
        Dim Height2 As Integer = Me.Height
        Dim g As Graphics
        Dim p As Pen

        ' From the first paint on, TextChanged is raised from m_TextChanged rather than from the
        ' Text setter.
        m_Setting = True

        If Me.m_Buffer Is Nothing Then
            Me.m_Buffer = New Bitmap(Width2, Height2)
        End If

        g = Graphics.FromImage(Me.m_Buffer)

        ' Color priority while enabled: read-only first, then focused, then normal. The chosen
        ' color fills the whole buffer so the area around T matches it.
        If Me.Enabled Then
            If Me.T.ReadOnly Then
                CType(Me.T, System.Windows.Forms.TextBoxBase).BackColor = Me.m_ReadOnlyBackColor
            ElseIf Me.m_Focus Then
                CType(Me.T, System.Windows.Forms.TextBoxBase).BackColor = Me.OnFocusBackColor
            Else
                CType(Me.T, System.Windows.Forms.TextBoxBase).BackColor = Me.m_BackColorNormal
            End If
            g.Clear(CType(Me.T, System.Windows.Forms.TextBoxBase).BackColor)
        Else
            ' Clearing happens during painting, so a disabled box loses its text and its
            ' InitialText the next time it repaints; not while only its form is disabled, as Mono
            ' disables the other forms while a dialog is shown.
            If Me.ClearOnDisable AndAlso FindForm() IsNot Nothing AndAlso FindForm().Enabled Then
                Me.T.Text = ""
                m_InitialText = ""
            End If
            ' A disabled box blends into its parent instead of using any of its own colors.
            CType(Me.T, System.Windows.Forms.TextBoxBase).BackColor = Parent.BackColor
            g.Clear(Parent.BackColor)
        End If

        p = New Pen(Me.m_BorderColor, 1)
        ' The rectangle is one pixel smaller than the control because DrawRectangle includes its
        ' right and bottom edges; e.g. at width 100 it covers x from 0 to 99.
        g.DrawRectangle(p, 0, 0, Width2 - 1, Height2 - 1)
        p.Dispose()
        '--- End Border Color

        '-- Draw Required
        If Me.m_Required AndAlso Me.Enabled AndAlso Me.T.TextLength = 0 Then
            Dim redBrush As New SolidBrush(Me.m_RequiredColor)
            g.FillRectangle(redBrush, New Rectangle(0, 0, 3, 3))
            redBrush.Dispose()
        End If
        '--- End Draw Required

        If Me.m_AutoFind AndAlso Me.Enabled Then
            ' AutoFind marker: a 3x3 square at the bottom-left corner, shown only for an empty
            ' read-only box, the same state in which m_KeyPress raises AutoFindStart.
            If Me.ReadOnly AndAlso (Me.Text = "") Then
                Dim sf As New SolidBrush(Me.AutoFindColor)
                g.FillRectangle(sf, New Rectangle(0, Height2 - 3, 3, 3))
                sf.Dispose()
            End If
        End If

        g.Dispose()
        ' The finished buffer is copied unscaled in one step; with OnPaintBackground empty, this
        ' copy is the only thing that paints the control's area.
        e.Graphics.DrawImageUnscaled(Me.m_Buffer, 0, 0)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Left empty so the base background paint does not draw under the buffer that OnPaint copies
    ''' over the whole area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

    End Sub

    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        MyBase.OnBackColorChanged(e)
    End Sub

    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        Me.T.ForeColor = Me.ForeColor
        Me.Invalidate()
        MyBase.OnForeColorChanged(e)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        m_ControlResize()
        MyBase.OnResize(e)
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        m_ControlResize()
        MyBase.OnFontChanged(e)
    End Sub

    ''' <summary>
    ''' Clamps each side to a minimum of 4 left and 3 elsewhere. Example: Padding(0,0,0,0) becomes
    ''' (4,3,3,3). Assigning Padding calls this method again, which then finds nothing to change.
    ''' </summary>
    Protected Overrides Sub OnPaddingChanged(ByVal e As System.EventArgs)
        Dim pL, pR, pT, pB As Integer
        pL = Me.Padding.Left
        pR = Me.Padding.Right
        pT = Me.Padding.Top
        pB = Me.Padding.Bottom
        Dim Change As Boolean = False
        If pL < 4 Then
            pL = 4
            Change = True
        End If
        If pR < 3 Then
            pR = 3
            Change = True
        End If
        If pT < 3 Then
            pT = 3
            Change = True
        End If
        If pB < 3 Then
            pB = 3
            Change = True
        End If
        If [Change] Then Me.Padding = New Padding(pL, pT, pR, pB)
        ' The layout runs on every padding change, including the nested call after clamping.
        m_ControlResize()

    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        ' Repaint applies the disabled colors and, with ClearOnDisable, the clearing of text.
        Me.Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        ' The same hover logic runs when the pointer enters T, through m_MouseEnter(sender, e).
        m_MouseEnter()
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        m_MouseLeave()
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.T.Focus()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        Me.T.Focus()
        MyBase.OnGotFocus(e)
    End Sub

    ''' <summary>
    ''' For a single-line box Up moves focus to the previous control (Shift+Tab) and Down to the
    ''' next (Tab); the key is still passed to the base handler afterwards.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As Keys) As Boolean
        If MultiLine = False Then
            If keyData = Keys.Up Then
                ProcessDialogKey(Keys.Shift Or Keys.Tab)
            ElseIf keyData = Keys.Down Then
                ProcessDialogKey(Keys.Tab)
            End If
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#Region ".EventsHandlers"
    Private Sub m_ContextMenuStripChanged(sender As Object, e As EventArgs) Handles MyBase.ContextMenuStripChanged
        T.ContextMenuStrip = Me.ContextMenuStrip
    End Sub

    Private Sub m_Click(sender As Object, e As System.EventArgs) Handles T.Click
        RaiseEvent Click(sender, e)
    End Sub

    ''' <summary>
    ''' Updates the back color and, with ShowTTT, refreshes the tooltip through
    ''' RaiseEventTextChanged, since the tooltip depends on whether the box is read-only.
    ''' </summary>
    Private Sub m_OnReadOnlyChanged(sender As Object, e As EventArgs) Handles T.ReadOnlyChanged
        If Me.Enabled Then
            If Me.T.ReadOnly Then
                Me.BackColor = Me.m_ReadOnlyBackColor
            Else
                Me.BackColor = Me.BackColorNormal
            End If

            If Me.ShowTTT Then
                Me.BlockEventTextChanged = True
                Me.RaiseEventTextChanged()
                Me.BlockEventTextChanged = False
            End If
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' The caret placement and the public GotFocus event are left to the TimerFocus tick, so
    ''' subscribers are notified after the selection has been set.
    ''' </summary>
    Private Sub m_GotFocus(sender As Object, e As EventArgs) Handles T.GotFocus
        On Error Resume Next

        If Me.T.ReadOnly Then
            Me.BackColor = Me.m_ReadOnlyBackColor
        Else
            Me.BackColor = Me.OnFocusBackColor
        End If

        Me.m_Focus = True
        Me.TimerFocus.Start()
    End Sub

    Private Sub m_LostFocus(sender As Object, e As EventArgs) Handles T.LostFocus
        On Error Resume Next
        ' With AutoTrim the text is trimmed before FormatTextBox reads it.
        If (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.AutoTrim) <> 0 Then Me.T.Text = Me.T.Text.Trim

        Me.FormatTextBox()

        If Me.T.ReadOnly Then
            Me.BackColor = Me.m_ReadOnlyBackColor
        Else
            Me.BackColor = Me.BackColorNormal
        End If

        Me.m_Focus = False
        RaiseEvent LostFocus(sender, e)
    End Sub

    Private Sub m_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles T.PreviewKeyDown
        RaiseEvent PreviewKeyDown(sender, e)
    End Sub

    Private Sub m_KeyDown(sender As Object, e As KeyEventArgs) Handles T.KeyDown
        If e.Control Then
            Select Case e.KeyCode
                ' Clearing a read-only box lifts ReadOnly for the assignment and restores it, so
                ' m_OnReadOnlyChanged runs twice.
                Case Keys.D, Keys.Delete
                    If Me.AllowClear = True Then
                        If Me.T.ReadOnly Then
                            Me.T.ReadOnly = False
                            Me.T.Text = ""
                            Me.T.ReadOnly = True
                        Else
                            Me.T.Text = ""
                        End If
                    End If
                Case Keys.A
                    ' Ctrl+A selects all text by hand.
                    Me.T.SelectionStart = 0
                    Me.T.SelectionLength = Me.T.Text.Length
            End Select
        End If
        ' The keypad decimal key always gives a dot, whatever the culture's decimal separator is.
        If e.KeyCode = Keys.Decimal Then
            ' With the key press suppressed, the keypad decimal key inserts "." unless the box is
            ' read-only. The dot also skips the AllowedSimbols and BannedSimbols checks in m_KeyPress.
            e.SuppressKeyPress = True
            If Not Me.T.ReadOnly Then Me.T.SelectedText = "."
        End If

        RaiseEvent KeyDown(sender, e)
    End Sub

    Private Sub m_KeyPress(sender As Object, firstchar As KeyPressEventArgs) Handles T.KeyPress
        On Error Resume Next
        ' Backspace (8) returns at once, so it is neither filtered nor passed on through the
        ' KeyPress event.
        Dim kc As Short = CShort(Asc(firstchar.KeyChar))

        Select Case kc
            Case 8
                Exit Sub
            Case Else
                ' m_ValEnterKey returns 0 for a rejected character, -1 for Enter when an
                ' Enter-as-Tab option is on, and otherwise the code unchanged.
                kc = m_ValEnterKey(kc, False)

                Select Case kc
                    Case 0
                        ' Setting KeyChar to the null character means T inserts nothing for the
                        ' rejected key.
                        firstchar.KeyChar = ChrW(0)
                        Exit Select
                    Case -1, 13 ' Enter
                        ' Enter in a single-line box, or in a read-only multiline box, is marked
                        ' handled so T does not process it, and becomes one or two Tab key presses
                        ' when an Enter-as-Tab option is set.
                        If Not Me.T.Multiline Then
                            firstchar.KeyChar = Chr(13)
                            If (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.EnterAsTab) <> 0 Then
                                SendKeys.Send("{TAB}")
                            ElseIf (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.EnterAsTabTab) <> 0 Then
                                SendKeys.Send("{TAB}")
                                SendKeys.Send("{TAB}")
                            End If
                            firstchar.Handled = True
                        ElseIf Me.MultiLine AndAlso Me.ReadOnly Then
                            firstchar.KeyChar = Chr(13)
                            If (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.EnterAsTab) <> 0 Then
                                SendKeys.Send("{TAB}")
                            ElseIf (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.EnterAsTabTab) <> 0 Then
                                SendKeys.Send("{TAB}")
                                SendKeys.Send("{TAB}")
                            End If
                            firstchar.Handled = True
                        End If
                        Exit Select
                    Case Else
                        If (kc > 32) Then
                            ' kc above 32 means a printable character other than space.
                            If Me.AutoFind AndAlso Me.T.ReadOnly AndAlso Me.T.TextLength = 0 Then
                                RaiseEvent AutoFindStart(sender, CStr(firstchar.KeyChar))
                            End If
                        End If

                        If (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.AutoTab) <> 0 Then
                            If Me.T.MaxLength > 0 Then
                                ' KeyPress fires before the character is inserted, so a length of
                                ' MaxLength - 1 means this key fills the box. Example: MaxLength 5
                                ' with 4 characters; the fifth key sends Tab.
                                If Me.T.Text.Length = (Me.T.MaxLength - 1) Then
                                    SendKeys.Send("{TAB}")
                                End If
                            End If
                        End If
                        Exit Select
                End Select
        End Select

        RaiseEvent KeyPress(sender, firstchar)
        On Error GoTo 0
    End Sub

    Private Sub m_KeyUp(sender As Object, e As KeyEventArgs) Handles T.KeyUp
        RaiseEvent KeyUp(sender, e)
    End Sub

    Private Sub m_MouseEnter(sender As Object, e As EventArgs) Handles T.MouseEnter
        m_MouseEnter()
        RaiseEvent MouseEnter(sender, e)
    End Sub

    Private Sub m_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles T.MouseLeave
        m_MouseLeave()
        RaiseEvent MouseLeave(sender, e)
    End Sub

    Private Sub m_MouseDown(sender As Object, e As MouseEventArgs) Handles T.MouseDown
        Me.T.Focus()
        RaiseEvent MouseDown(sender, e)
    End Sub

    Private Sub m_MouseMove(sender As Object, e As MouseEventArgs) Handles T.MouseMove
        RaiseEvent MouseMove(sender, e)
    End Sub

    Private Sub m_MouseUp(sender As Object, e As MouseEventArgs) Handles T.MouseUp
        RaiseEvent MouseUp(sender, e)
    End Sub

    Private Sub m_MultilineChanged(sender As Object, e As EventArgs) Handles T.MultilineChanged
        m_ControlResize()
    End Sub

    Private Sub m_TextChanged(sender As Object, e As EventArgs) Handles T.TextChanged
        ' An emptied box also resets Tag to the empty value for TagType.
        If Me.T.Text = "" Then Me.m_SetTagType()

        ' Raised here only after the first paint, when the Text setter no longer raises it, and
        ' only while not blocked.
        If Me.m_Setting AndAlso (Not Me.BlockEventTextChanged) Then
            RaiseEvent TextChanged(Me.T, e)
        End If

        ' AutoToolTipText wins over ShowTTT: the full text becomes the tooltip only when its
        ' measured width exceeds T's width, otherwise the tooltip is cleared.
        If (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.AutoToolTipText) <> 0 Then
            Dim G As Graphics = Me.CreateGraphics
            Dim TextSize As SizeF = G.MeasureString(Me.T.Text, Me.Font)
            G.Dispose()
            If TextSize.Width > Me.T.Width Then
                Me.TTT.SetToolTip(Me.T, Me.T.Text)
            Else
                Me.TTT.SetToolTip(Me.T, "")
            End If
        ElseIf Me.ShowTTT AndAlso Me.Enabled Then
            If Me.T.ReadOnly Then
                If Me.m_ReadOnlyShowTTT Then
                    If Me.T.Text = "" Then
                        Me.TTT.SetToolTip(Me.T, Me.m_ToolTipTextEmptyBox)
                    Else
                        Me.TTT.SetToolTip(Me.T, Me.m_ToolTipTextFillBox)
                    End If
                Else
                    Me.TTT.SetToolTip(Me.T, "")
                End If
            Else
                If Me.T.Text = "" Then
                    Me.TTT.SetToolTip(Me.T, Me.m_ToolTipTextEmptyBox)
                Else
                    Me.TTT.SetToolTip(Me.T, Me.m_ToolTipTextFillBox)
                End If
            End If
        End If
    End Sub

#Region "Timer"

    Private Sub m_TimerFocusTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFocus.Tick
        ' One-shot timer: stopping it first makes each focus gain run this placement once.
        Me.TimerFocus.Stop()
        Me.T.SelectionStart = 0
        Me.T.SelectionLength = 0

        ' With OnFocusSelectText an editable box gets all its text selected, while a read-only box
        ' only gets its caret placed; without it, the caret goes to OnFocusCursorPosition and is
        ' scrolled into view.
        If (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.OnFocusSelectText) <> 0 Then
            If Me.T.ReadOnly Then
                Me.T.SelectionLength = 0
                If Me.m_OnFocusCursorPosition = e_CursorPos.EndOfText Then
                    Me.T.SelectionStart = Me.T.Text.Length
                Else
                    Me.T.SelectionStart = 0
                End If
                Me.T.ScrollToCaret()
            Else
                Me.T.SelectionStart = 0
                Me.T.SelectionLength = Me.T.Text.Length
            End If
        Else
            Me.T.SelectionLength = 0
            If Me.m_OnFocusCursorPosition = e_CursorPos.EndOfText Then
                Me.T.SelectionStart = Me.T.Text.Length
            Else
                Me.T.SelectionStart = 0
            End If
            Me.T.ScrollToCaret()
        End If

        RaiseEvent GotFocus(sender, e)
    End Sub

    Private Sub TimerTextChangedTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerText.Tick
        Me.TimerText.Stop()

        If Me.TextFormat.Length > 0 AndAlso Me.T.TextLength > 0 Then
            Me.FormatTextBox()
        End If

        ' A MaxLength of 0 is treated as 32767, so the text is cut to at most that many
        ' characters.
        Dim MaxLength As Integer = CInt(IIf(Me.T.MaxLength = 0, 32767, Me.T.MaxLength))

        If Me.T.TextLength > MaxLength Then
            ' Assigning here raises T's TextChanged again for the shortened text.
            Me.T.Text = m_Left(Me.T.Text, MaxLength)
        End If
    End Sub
#End Region

#End Region

#Region ".Code"
    Private Sub m_ControlResize()
        If Me.T.Multiline Then
            ' Multiline: T fills the padded area, shifted 3 pixels left and made 3 pixels wider
            ' than the inner width.
            Me.T.Top = Me.Padding.Top
            Me.T.Height = Me.Height - (Me.Padding.Top + Me.Padding.Bottom)
            Me.T.Left = Me.Padding.Left - 3
            Me.T.Width = Me.Width - (Me.Padding.Left + Me.Padding.Right) + 3
        Else
            ' Single line: T is centred vertically in the padded area. Example with padding top
            ' and bottom 3 and T.Height 16: height 23 gives 3 + (17 - 16) \ 2 = 3; height 24 gives
            ' 3 + 2 \ 2 = 4, minus 1 for an even height, so also 3.
            Dim diff As Integer = Me.Padding.Top + (((Me.Height - Me.Padding.Top) - Me.Padding.Bottom) - Me.T.Height) \ 2
            If (Me.Height Mod 2 = 0) Then
                diff -= 1
            End If
            Me.T.Top = diff
            Me.T.WordWrap = False
            Me.T.Left = Me.Padding.Left
            Me.T.Width = Me.Width - (Me.Padding.Left + Me.Padding.Right)

        End If
        ' The buffer size is fixed when it is created, so it is dropped here and rebuilt at the
        ' new size by the next paint.
        If Me.m_Buffer IsNot Nothing Then
            Me.m_Buffer.Dispose()
            Me.m_Buffer = Nothing
        End If
        Me.Invalidate()
    End Sub

    Private Sub m_MouseEnter()
        ' Hover color only for an enabled, editable box that does not have focus.
        If Me.HoverEnable AndAlso Me.m_Focus = False AndAlso Me.Enabled AndAlso Me.T.ReadOnly = False Then
            Me.BackColor = Me.HoverBackColor
        End If
    End Sub

    Private Sub m_MouseLeave()
        If Me.HoverEnable AndAlso Me.m_Focus = False AndAlso Me.Enabled AndAlso Me.ReadOnly = False Then
            Me.BackColor = Me.BackColorNormal
        End If
    End Sub

    ''' <summary>
    ''' Sets Tag to Nothing, an empty string, or a zero of the type TagType names.
    ''' </summary>
    Private Sub m_SetTagType()
        Select Case Me.m_TagType
            Case e_TagTypes.[Object]
                Me.Tag = Nothing
            Case e_TagTypes.[String]
                Me.Tag = ""
            Case e_TagTypes.[Long]
                Me.Tag = CLng(0)
            Case e_TagTypes.[Integer]
                Me.Tag = CInt(0)
            Case e_TagTypes.[Short]
                Me.Tag = CShort(0)
            Case e_TagTypes.[Byte]
                Me.Tag = CByte(0)
        End Select
    End Sub

    Public Sub ScrollToCaret()
        Me.T.ScrollToCaret()
    End Sub

    Public Sub FormatTextBox()
        Dim Ok As Boolean
        Dim i As Integer
        Dim Character As String
        Dim MyValue As Object

        MyValue = Nothing
        Ok = False
        i = 0
        Character = ""

        ' A read-only box is never reformatted.
        If Me.ReadOnly Then Exit Sub

        If Me.TextFormat <> "" Then

            MyValue = Trim(Me.T.Text)

            ' Formatting goes ahead only for a numeric or empty value, or when every character is
            ' in StringChar.NumbersAndPlusMinus; any other text is left unchanged.
            If IsNumeric(MyValue) Or (MyValue = "") Then
                Ok = True
            Else

                Ok = True
                For i = 1 To Len(MyValue)
                    Character = Mid(CStr(MyValue), i, 1)
                    If InStr(StringChar.NumbersAndPlusMinus, Character) = 0 Then
                        Ok = False
                        Exit For
                    End If
                Next
            End If

            If (Ok) Then
                ' Errors in any conversion below are ignored here and checked through Err.Number
                ' before the text is written back.
                On Error Resume Next
                Select Case Me.TextFormat
                    Case "M", StringChar.MaskMonth
                        If Len(MyValue) = 6 Then
                            ' Six characters "abcdef" become "ef.abcd": the last two, a dot, then
                            ' the first four.
                            MyValue = m_Right(MyValue, 2) & "." & m_Left(MyValue, 4)
                        End If
                    Case "m", StringChar.MaskMonthLittle
                        If Len(MyValue) = 7 Then
                            If InStr(CStr(MyValue), ".") = 3 Then
                                ' Seven characters with a dot in position 3, "ab.cdef", become
                                ' "cdefab": the last four then the first two, dot removed.
                                MyValue = m_Right(MyValue, 4) & m_Left(MyValue, 2)
                            End If
                        End If
                    Case "D", StringChar.MaskDay
                        If Len(MyValue) = 8 Then
                            ' Eight characters "abcdefgh" become "gh.ef.abcd".
                            MyValue = String.Concat(m_Right(MyValue, 2), ".", Mid(CStr(MyValue), 5, 2), ".", m_Left(CStr(MyValue), 4))
                        End If
                    Case "d", StringChar.MaskDayLittle
                        If Len(MyValue) = 10 Then
                            ' Ten characters with dots at positions 3 and 6, "ab.de.ghij", become
                            ' "ghijdeab".
                            If InStr(CStr(MyValue), ".") = 3 And InStr(4, CStr(MyValue), ".") = 6 Then
                                MyValue = String.Concat(m_Right(CStr(MyValue), 4), Mid(CStr(MyValue), 4, 2), m_Left(CStr(MyValue), 2))
                            End If
                        End If
                    Case "N", "n"
                        If MyValue = "" Then
                            MyValue = "0"
                        End If
                        ' Val reads the leading number and Format "0" rounds it to a whole number,
                        ' e.g. "12.7" becomes "13"; an empty value becomes "0".
                        MyValue = Format(Val(MyValue), "0")
                    Case StringChar.MaskNumbersAndMinus, StringChar.MaskNumbersAndPlus, StringChar.MaskNumbersMinusPlus,
                         StringChar.MaskNumbersAndComma, StringChar.MaskNumbersAndCommaPlus, StringChar.MaskNumbersAndCommaMinus,
                         StringChar.MaskNumbersMinusPlusComma, StringChar.MaskPercent, StringChar.MaskPercentNull, StringChar.MaskPercentFive, StringChar.MaskPercentFiveNull,
                         StringChar.MaskPercentFiveTwo, StringChar.MaskPercentFiveThree, StringChar.MaskPercentFiveFour, StringChar.MaskPercentFiveFive, StringChar.MaskPercentFiveSix,
                         StringChar.MaskPercentFiveSeven, StringChar.MaskPercentFiveEight, StringChar.MaskPercentFiveNine, StringChar.MaskPercentFiveTen, StringChar.MaskPercentFiveEleven,
                         StringChar.MaskPercentFiveTwelve
                        Dim d As Byte
                        Dim f As String
                        Dim r As Decimal

                        ' The digit count comes from the TextFormat characters after the first; if
                        ' they read 2, two zeros are appended to StringChar.MaskNumbers and the
                        ' value is rounded to 2 places, e.g. 3.14159 to 3.14.
                        d = CByte(Val(Mid(Me.TextFormat, 2)))
                        f = StringChar.MaskNumbers & StrDup(d, "0")
                        If MyValue = "" Then MyValue = 0

                        ' Math.Round with a digit count rounds halves to the even digit.
                        r = CDec(Math.Round(Val(MyValue), d))

                        MyValue = Format(r, f)

                    Case Else
                        If MyValue = "" Then MyValue = "0"
                        ' Any other TextFormat is treated as a Format pattern for the numeric
                        ' value, with empty text taken as 0.
                        MyValue = Format(Val(MyValue), Me.TextFormat)
                End Select
                ' The text is written back only when no conversion failed, so a failed format
                ' leaves the text as it was.
                If Err.Number = 0 Then Me.T.Text = CStr(MyValue)
                On Error GoTo 0
            End If
        End If
    End Sub

    Public Function LengthValidate(Optional ByVal BlockErrorEvents As Boolean = True) As Boolean
        On Error GoTo ErrHand
        Dim MaxLng As Short
        Dim TextLng As Long

        ' CShort fails for a MaxLength above 32767; the jump to ErrHand then ends the function
        ' with its default result, False.
        MaxLng = CShort(Me.T.MaxLength)
        ' With no minimum and no maximum every length passes and the flags are left untouched.
        If MinLength = 0 And MaxLng = 0 Then Return True
        TextLng = Len(Me.T.Text)

        '-- проверка на длину задана только максимальная длина
        If MinLength = 0 Then
            '-- validate длины текста
            If TextLng > MaxLng Then
                If Not BlockErrorEvents Then RaiseEvent ConditionError(e_CondErr.LongText)
                ' Sets flag 1 (LongText) and keeps the other flags.
                Me.m_ErrorFlags = "1" & Mid(Me.m_ErrorFlags, 2)
                Return False
            Else
                Me.m_ErrorFlags = "0" & Mid(Me.m_ErrorFlags, 2)
            End If

        ElseIf MaxLng = 0 Then
            If TextLng < MinLength Then
                If Not BlockErrorEvents Then RaiseEvent ConditionError(e_CondErr.ShortText)
                ' Sets flag 2 (ShortText) and keeps the other flags.
                Me.m_ErrorFlags = m_Left(Me.m_ErrorFlags, 1) & "1" & Mid(Me.m_ErrorFlags, 3)
                Return False
            Else
                Me.m_ErrorFlags = m_Left(Me.m_ErrorFlags, 1) & "0" & Mid(Me.m_ErrorFlags, 3)
            End If
        Else
            ' With both bounds set, an inverted range is reported first; checking then stops at
            ' the first failure, so flags for later checks keep their earlier values.
            If MaxLng < MinLength Then
                If Not BlockErrorEvents Then RaiseEvent ConditionError(e_CondErr.DiapasonError)
                Me.m_ErrorFlags = m_Left(Me.m_ErrorFlags, 2) & "1" & Mid(Me.m_ErrorFlags, 4)
                Return False
            Else
                Me.m_ErrorFlags = m_Left(Me.m_ErrorFlags, 2) & "0" & Mid(Me.m_ErrorFlags, 4)
            End If

            If TextLng < MinLength Then
                If Not BlockErrorEvents Then RaiseEvent ConditionError(e_CondErr.ShortText)
                Me.m_ErrorFlags = m_Left(Me.m_ErrorFlags, 1) & "1" & Mid(Me.m_ErrorFlags, 3)
                Return False
            Else
                Me.m_ErrorFlags = m_Left(Me.m_ErrorFlags, 1) & "0" & Mid(Me.m_ErrorFlags, 3)
            End If

            If TextLng > MaxLng Then
                If Not BlockErrorEvents Then RaiseEvent ConditionError(e_CondErr.LongText)
                Me.m_ErrorFlags = "1" & Mid(Me.m_ErrorFlags, 2)
                Return False
            Else
                Me.m_ErrorFlags = "0" & Mid(Me.m_ErrorFlags, 2)
            End If
        End If

        Return True
ErrHand:
    End Function

    ''' <summary>
    ''' Returns the key code to use: 0 when the character is rejected, -1 for Enter when EnterAsTab
    ''' or EnterAsTabTab is on, otherwise the code unchanged. Codes below 32 are never checked
    ''' against the symbol lists.
    ''' </summary>
    Private Function m_ValEnterKey(ByVal KeyAscii As Short, Optional ByVal BlockErrorEvents As Boolean = False) As Short
        On Error GoTo L0
        If KeyAscii < 32 Then
            If KeyAscii = 13 Then
                If (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.EnterAsTab) <> 0 OrElse (CType(CInt(Me.AutoSettings), e_Autos) And e_Autos.EnterAsTabTab) <> 0 Then
                    KeyAscii = -1
                End If
            End If
        Else
            Dim ChrCode As Short = KeyAscii
            ' The check uses the character after T's casing is applied, e.g. with Upper casing a
            ' typed "a" is looked up as "A".
            If Me.T.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower Then
                ChrCode = CShort(Asc(LCase(Chr(KeyAscii))))
            ElseIf Me.T.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper Then
                ChrCode = CShort(Asc(UCase(Chr(KeyAscii))))
            End If

            If Me.AllowedSimbols <> "" Then
                If InStr(Me.AllowedSimbols, CStr(Chr(ChrCode))) = 0 Then
                    If Not BlockErrorEvents Then RaiseEvent ConditionError(e_CondErr.OutsideAllowedSimbols)
                    KeyAscii = 0
                End If
            ElseIf Me.BannedSimbols <> "" AndAlso InStr(Me.BannedSimbols, CStr(Chr(ChrCode))) <> 0 Then
                If Not BlockErrorEvents Then RaiseEvent ConditionError(e_CondErr.InsideBannedSimbols)
                KeyAscii = 0
            End If
        End If
' On an error the code is returned as it stood when the error happened.
L0:
        Return KeyAscii
    End Function

    ''' <summary>
    ''' Runs every character of the text through m_ValEnterKey, drops the rejected ones, writes back
    ''' the shortened text, and returns False if any were dropped.
    ''' </summary>
    Public Function TextValidate(Optional ByVal BlockErrorEvents As Boolean = True) As Boolean
        Dim ChrCode As Short
        Dim i As Integer
        Dim NewText As String = ""
        Dim ChrCodeReturn As Short
        Dim AllOk As Boolean = True

        Dim MyText As String = Me.T.Text

        If MyText.Length > 0 Then
            With Me
                For i = 1 To MyText.Length
                    Dim Code As Integer = Asc(Mid(Me.T.Text, i, 1))
                    ' Codes above Short.MaxValue are moved into the negative range so CShort
                    ' cannot overflow, e.g. 40000 becomes -25536; a negative code counts as below
                    ' 32 in m_ValEnterKey and is kept.
                    ChrCode = CShort(If(Code > Short.MaxValue, Code - 65536, Code))
                    ChrCodeReturn = .m_ValEnterKey(ChrCode, BlockErrorEvents)
                    If ChrCodeReturn = -1 Then
                        ChrCodeReturn = CType(13, Short)
                    End If

                    If ChrCodeReturn = 0 Then
                        AllOk = False
                    Else
                        NewText = CStr(NewText & Mid(Me.T.Text, i, 1))
                    End If
                Next
            End With

            ' T is assigned only when something was removed, so an unchanged text raises no
            ' TextChanged.
            If Not Me.T.Text = NewText Then Me.T.Text = NewText
        End If

        MyText = Nothing
        Return AllOk
    End Function

    ''' <summary>
    ''' Returns True when the value lies within the set bounds. Every failure path returns Nothing,
    ''' which a Boolean result receives as False, and any error jumps to L1, which also ends with
    ''' False.
    ''' </summary>
    Public Function RangeValidate(Optional ByVal BlockErrorEvents As Boolean = True) As Boolean
        On Error GoTo L1

        If Me.ValueMin = 0 And Me.ValueMax = 0 Then Return True
        Dim MyValue As Object

        If IsNumeric(Me.T.Text) Then
            ' Val reads only "." as a decimal point, so the culture's separator is swapped in
            ' first, e.g. "1,5" in a comma culture becomes "1.5" and gives 1.5.
            MyValue = Val(Replace(Me.T.Text, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, "."))
        Else
            If BlockErrorEvents Then
                Return Nothing
            Else
                RaiseEvent ConditionError(e_CondErr.MismatchType)
                Return Nothing
            End If
        End If

        ' ValueMin 0 means only the upper bound applies; ValueMax 0 means only the lower bound
        ' applies.
        If ValueMin = 0 Then
            If MyValue > ValueMax Then
                If BlockErrorEvents Then
                    Return Nothing
                Else
                    RaiseEvent ConditionError(e_CondErr.OverLimit)
                    Return Nothing
                End If
            End If
        ElseIf ValueMax = 0 Then
            If MyValue < ValueMin Then
                If BlockErrorEvents Then
                    Return Nothing
                Else
                    RaiseEvent ConditionError(e_CondErr.BelowLimit)
                    Return Nothing
                End If
            End If
        Else
            ' With both bounds set, an inverted range is reported as RangeError before the value
            ' is compared.
            If ValueMax < ValueMin Then
                If BlockErrorEvents Then
                    Return Nothing
                Else
                    RaiseEvent ConditionError(e_CondErr.RangeError)
                    Return Nothing
                End If
            Else
                If MyValue < ValueMin Or MyValue > ValueMax Then
                    If BlockErrorEvents Then
                        Return Nothing
                    Else
                        RaiseEvent ConditionError(e_CondErr.OutOfRange)
                        Return Nothing
                    End If
                End If
            End If
        End If

        Return True
L1:
    End Function

    Public Overloads Sub Clear()
        Me.Text = ""
    End Sub

    ''' <summary>
    ''' Runs the TextChanged handler with raising blocked, so the tooltip and Tag are refreshed
    ''' without a duplicate event, then raises TextChanged once with this control as sender.
    ''' </summary>
    Public Sub RaiseEventTextChanged()
        Dim e As New System.EventArgs

        Me.BlockEventTextChanged = True
        Me.m_TextChanged(Me, e)
        Me.BlockEventTextChanged = False

        RaiseEvent TextChanged(Me, e)
    End Sub

    Private Function m_Left(ByVal Text As String, ByVal Length As Integer) As String
        Dim NewText As String
        NewText = Microsoft.VisualBasic.Left(Text, Length)
        Return NewText
    End Function

    Private Function m_Right(ByVal Text As String, ByVal Length As Integer) As String
        Dim NewText As String
        NewText = Microsoft.VisualBasic.Right(Text, Length)
        Return NewText
    End Function

    ''' <summary>
    ''' Reads a string of "0" and "1" as a binary number, last character lowest: "101" gives 4 + 1 =
    ''' 5. Any character other than "1" counts as 0; an empty string gives 0.
    ''' </summary>
    Private Function VNV(ByVal ToValure As String) As Long
        Dim TI As Integer, VL As Long
        TI = Len(ToValure)
        If (TI > 0) Then
            For E As Integer = 1 To TI
                If Mid(ToValure, TI + 1 - E, 1) = "1" Then
                    VL = CLng(VL + Math.Pow(2, E - 1))
                End If
            Next
        End If
        Return VL

    End Function

    ''' <summary>
    ''' Stores the tooltip texts for empty and filled boxes, and whether a read-only box shows them,
    ''' then refreshes the tooltip at once through RaiseEventTextChanged.
    ''' </summary>
    Public Sub SetTTT(ByVal EmptyBoxTTT As String, ByVal FillBoxTTT As String, Optional ByVal ReadOnlyShowTTT As Boolean = False)
        Me.m_ToolTipTextEmptyBox = EmptyBoxTTT
        Me.m_ToolTipTextFillBox = FillBoxTTT
        Me.m_ReadOnlyShowTTT = ReadOnlyShowTTT
        Me.BlockEventTextChanged = True
        Me.RaiseEventTextChanged()
        Me.BlockEventTextChanged = False
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Designer for TxtEx: it adds T's text baseline to the control's snaplines and hides some
    ''' properties from the property grid.
    ''' </summary>
    Public Class SnapLinesTB
        Inherits System.Windows.Forms.Design.ControlDesigner

        Public Sub New()
        End Sub

        Public Overrides ReadOnly Property SnapLines() As System.Collections.IList
            Get
                ' Starts from the base snaplines and adds T's first baseline, moved down by T.Top
                ' so it lines up with the text as drawn inside this control.
                Dim snapLinesList As System.Collections.IList = MyBase.SnapLines
                Dim textbox1 As TxtEx = TryCast(MyBase.Control, TxtEx)
                If (Not textbox1 Is Nothing) Then
                    ' A designer is created for T only to read its snaplines, then disposed once
                    ' they have been read.
                    Dim designer1 As System.ComponentModel.Design.IDesigner = System.ComponentModel.TypeDescriptor.CreateDesigner(textbox1.T, GetType(System.ComponentModel.Design.IDesigner))
                    If (Not designer1 Is Nothing) Then
                        designer1.Initialize(textbox1.T)
                        Dim designer2 As System.Windows.Forms.Design.ControlDesigner = TryCast(designer1, System.Windows.Forms.Design.ControlDesigner)
                        If (Not designer2 Is Nothing) Then
                            For Each line1 As System.Windows.Forms.Design.Behavior.SnapLine In designer2.SnapLines
                                If (line1.SnapLineType = System.Windows.Forms.Design.Behavior.SnapLineType.Baseline) Then
                                    snapLinesList.Add(New System.Windows.Forms.Design.Behavior.SnapLine(System.Windows.Forms.Design.Behavior.SnapLineType.Baseline, line1.Offset + textbox1.T.Top, line1.Filter, line1.Priority))
                                    Exit For
                                End If
                            Next
                        End If
                        designer1.Dispose()
                    End If
                End If
                Return snapLinesList
            End Get
        End Property

        ' Remove properties of the inner textbox from the designer
        Protected Overrides Sub PostFilterProperties(ByVal Properties As System.Collections.IDictionary)
            MyBase.PostFilterProperties(Properties)
            With Properties
                .Remove("AcceptsTab")
                .Remove("AcceptsReturn")
                .Remove("BorderStyle")
                .Remove("MultiLine")
                .Remove("HideSelectionMy")
                .Remove("TextAlign")
                .Remove("ReadOnly")
                .Remove("WordWrap")
                .Remove("ScrollBars")
            End With
        End Sub

    End Class

End Class
