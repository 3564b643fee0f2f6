' Draws its own face and keeps item storage, selection and list display in CB, with TB as the
' typing area in DropDown style. OnPaint renders text, button and arrow into a cached bitmap whose
' look follows _State, focus, Selected and Enabled; the mouse handlers set _State and open or
' close the list through CB.DroppedDown. Every selection change passes through
' CB_SelectedIndexChanged, which updates _Text and TB.Text and decides whether to raise Choice
' from _BlockEventChoiceByCode, _AutoFinding, _KeyScrolling and BlockEventChoiceOnScroll. In list
' style, typed characters build a prefix search run by FindText and ended by TimerCombo, arrow
' keys are deferred to TimerFocus, and TimerDD clears the flag that tells a closing click apart
' from an opening one. OnLoad must run before OnPaint or the Text setter do anything, and the
' nested designer adds a baseline snap line taken from TB and hides a set of properties in the
' designer.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.Design.Behavior


<Designer(GetType(CboEx.SnapLinesCB)), DefaultEvent("Choice")> _
Partial Public Class CboEx

    ''' <summary>
    ''' Carries the item text and index, or "" and -1 when nothing is selected, or typed free text
    ''' and -1 from TB_KeyPress; raised from selection changes, Enter keys, clicks and
    ''' RaiseEventChoice, each under its own blocking rules.
    ''' </summary>
    Public Event Choice(ByVal Text As String, ByVal Index As Integer)
    ''' <summary>
    ''' TextChanged and the three key events are re-raised unchanged from the TB handlers below, so
    ''' their sender is TB and not this control.
    ''' </summary>
    Public Event TextChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
    Public Event KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Event KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    ''' <summary>
    ''' Forwarded from CB after TimerDD has been started.
    ''' </summary>
    Public Event DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)

    Public Enum enmSelect As Byte
        None = 0
        Manual = 1
        Auto = 2
        Both = 4
    End Enum

    ''' <summary>
    ''' Values are powers of two so several settings can be combined with Or into SettingsTB.
    ''' </summary>
    Public Enum enmSetTB As Byte
        None = 0
        AutoTrim = 1
        AutoTab = 2
        AutoToolTip = 4
        EnterAsTab = 8
        EnterAsTabTab = 16
        OnFocusSelect = 32
        CursorEndOfText = 64
    End Enum

    ''' <summary>
    ''' DropDownList hides TB and paints the selected item's text itself; DropDown shows TB for
    ''' typing.
    ''' </summary>
    Public Enum enmStyles As Byte
        DropDown = 0
        DropDownList = 1
    End Enum

    ''' <summary>
    ''' Picks the button gradient in OnPaint; Disabled comes from OnEnabledChanged, HoverButton and
    ''' DownButton from mouse positions inside the button strip, Out otherwise; any value not listed
    ''' in OnPaint's Select falls to the flat parent-colour case.
    ''' </summary>
    Private Enum enmState As Byte
        Disabled = 0
        Out = 1
        HoverButton = 2
        DownButton = 3
        HoverBox = 4
    End Enum

#Region " Variables "

    ''' <summary>
    ''' True while a typed prefix search is running; set in OnKeyPress and cleared by a mouse press,
    ''' a failed match, a too-long prefix or the TimerCombo tick.
    ''' </summary>
    Private _AutoFinding As Boolean
    ''' <summary>
    ''' Characters typed so far in the current search; never longer than AutoFindLength, because the
    ''' key that would exceed it resets the search.
    ''' </summary>
    Private _AutoFindText As String = ""
    ''' <summary>
    ''' Set by OnPreviewKeyDown for arrow keys in list style and cleared by TimerFocus_Tick after it
    ''' steps the selection, so the index change made there is seen as a scroll.
    ''' </summary>
    Private _KeyScrolling As Boolean
    Private _DropDownFont As Font
    ''' <summary>
    ''' _IsDropped tells OnMouseUp whether a button release should close the list; _WasDropped stays
    ''' true from opening the list until TimerDD fires after CB closes, so a press arriving in that
    ''' window is taken as the click that closed it.
    ''' </summary>
    Private _IsDropped As Boolean
    Private _WasDropped As Boolean
    ''' <summary>
    ''' Cached text of the selected item, returned by the Text getter in list style and refreshed on
    ''' each paint and selection change.
    ''' </summary>
    Private _Text As String
    Private _TextFont As Font
    ''' <summary>
    ''' Pixel sizes read by OnPaint and the mouse handlers; the button strip is every X from
    ''' _ControlWidth - _ButtonWidth to the right edge.
    ''' </summary>
    Private _ControlWidth As Integer
    Private _ControlHeight As Integer
    Private _ButtonWidth As Integer
    Private _TextAreaWidth As Integer
    Private _ButtonRect As Rectangle
    Private _State As enmState = enmState.Out
    Private _MouseDown As Boolean
    ''' <summary>
    ''' True while this control, TB or CB holds focus; chooses BackColorFocus in OnPaint.
    ''' </summary>
    Private _HasFocus As Boolean
    ''' <summary>
    ''' Arrow key kept from OnPreviewKeyDown until TimerFocus_Tick applies it.
    ''' </summary>
    Private _ScrollKey As Keys
    ''' <summary>
    ''' Off-screen bitmap that OnPaint draws into and then copies to the screen; sized when created
    ''' and discarded by OnResize so the next paint makes one of the new size.
    ''' </summary>
    Private _Buffer As Bitmap
    ''' <summary>
    ''' False until OnLoad; OnPaint and the Text setter do nothing before then.
    ''' </summary>
    Private _Loaded As Boolean

#End Region '############################################################################
#Region " Propiedades "

    ''' <summary>
    ''' Longest typed prefix searched in list style, from 0 to 5; any other value stores 0, and 0
    ''' turns typed search off in OnKeyPress, e.g. setting 7 gives 0.
    ''' </summary>
    Private _AutoFindLength As Byte = 0
    <DefaultValue(CByte(0))> _
    Public Property AutoFindLength() As Byte
        Get
            Return _AutoFindLength
        End Get
        Set(ByVal value As Byte)
            If value > -1 And value < 6 Then
                _AutoFindLength = value
            Else
                _AutoFindLength = 0
            End If
        End Set
    End Property

    Private _AutoFindMachCase As Boolean = False
    <DefaultValue(False)> _
    Public Property AutoFindMachCase As Boolean
        Get
            Return _AutoFindMachCase
        End Get
        Set(ByVal value As Boolean)
            _AutoFindMachCase = value
        End Set
    End Property

    ''' <summary>
    ''' Seconds a typed search stays open; 1 to 5 sets TimerCombo.Interval, e.g. 3 gives 3000 ms,
    ''' while any other value stores 0 and stops the timer, which also turns typed search off
    ''' because OnKeyPress needs a value above 0.
    ''' </summary>
    Private _AutoFindSeconds As Byte = 0
    <DefaultValue(CByte(0))> _
    Public Property AutoFindSeconds() As Byte
        Get
            Return _AutoFindSeconds
        End Get
        Set(ByVal value As Byte)
            If value > 0 And value < 6 Then
                _AutoFindSeconds = value
                TimerCombo.Interval = value * 1000
            Else
                _AutoFindSeconds = 0
                TimerCombo.Enabled = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' When true, arrow keys in list style step the selection by one inside TimerFocus_Tick.
    ''' </summary>
    Private _EnableScroll As Boolean = False
    <DefaultValue(False)> _
    Public Property EnableScroll() As Boolean
        Get
            Return _EnableScroll
        End Get
        Set(ByVal value As Boolean)
            _EnableScroll = value
        End Set
    End Property

    ''' <summary>
    ''' When true, selection changes made by arrow scrolling raise no Choice, and TimerFocus_Tick
    ''' gives focus back to this control afterwards.
    ''' </summary>
    Private _BlockEventChoiceOnScroll As Boolean = True
    <DefaultValue(True)> _
    Public Property BlockEventChoiceOnScroll() As Boolean
        Get
            Return _BlockEventChoiceOnScroll
        End Get
        Set(ByVal value As Boolean)
            _BlockEventChoiceOnScroll = value
        End Set
    End Property

    ''' <summary>
    ''' While true, CB_SelectedIndexChanged, Enter in OnKeyDown and Enter in TB_KeyPress raise no
    ''' Choice; FindText and TB_KeyPress save and restore it around their own changes, while
    ''' RaiseEventChoice and the text-area click in OnMouseDown do not check it.
    ''' </summary>
    Private _BlockEventChoiceByCode As Boolean
    <DefaultValue(False)> _
    Public WriteOnly Property BlockEventChoice() As Boolean
        Set(ByVal value As Boolean)
            _BlockEventChoiceByCode = value
        End Set
    End Property

    ''' <summary>
    ''' When true and the control is disabled, OnPaint uses the parent's back colour and
    ''' ForeColorDisabled for text, border and arrow.
    ''' </summary>
    Private _DisableViewGrayed As Boolean = True
    <DefaultValue(True)> _
    Public Property DisableViewGrayed() As Boolean
        Get
            Return _DisableViewGrayed
        End Get
        Set(ByVal value As Boolean)
            _DisableViewGrayed = value
        End Set
    End Property

    Private _SelectionList As enmSelect = enmSelect.None
    <DefaultValue(GetType(enmSelect), "None")> _
    Public Property AllowSelection() As enmSelect
        Get
            Return _SelectionList
        End Get
        Set(ByVal value As enmSelect)
            _SelectionList = value
        End Set
    End Property

    ''' <summary>
    ''' When true, disabling the control clears the selection and TB, and OnPaint draws no text
    ''' while disabled; when false, OnPaint draws TB.Text in the disabled state.
    ''' </summary>
    Private _ClearTextOnDisable As Boolean = True
    <DefaultValue(True)> _
    Public Property ClearTextOnDisable() As Boolean
        Get
            Return _ClearTextOnDisable
        End Get
        Set(ByVal value As Boolean)
            _ClearTextOnDisable = value
        End Set
    End Property

    ''' <summary>
    ''' Switches CB and TB together and then calls CalculateSizes; because _DropDownStyle is updated
    ''' first, the Text assignment exits at its style check and the clearing is done by the TB.Text
    ''' line.
    ''' </summary>
    Private _DropDownStyle As enmStyles = enmStyles.DropDownList
    <DefaultValue(GetType(enmStyles), "DropDownList")> _
    Public Shadows Property DropDownStyle() As enmStyles
        Get
            Return _DropDownStyle
        End Get
        Set(ByVal value As enmStyles)
            _DropDownStyle = value
            If _DropDownStyle = enmStyles.DropDownList Then
                Text = ""
                CB.DropDownStyle = ComboBoxStyle.DropDownList
                TB.Text = ""
                TB.Visible = False
            Else
                CB.DropDownStyle = ComboBoxStyle.DropDown
                TB.Visible = True
            End If
            CalculateSizes()
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to CB, so setting it raises CB_SelectedIndexChanged and may raise
    ''' Choice.
    ''' </summary>
    <DefaultValue(-1)>
    <Browsable(False)>
    Public Shadows Property SelectedIndex() As Integer
        Get
            Return CB.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            CB.SelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Drop-down height is item height times the item count plus 2, e.g. 17 * 8 + 2 = 138 pixels;
    ''' CB_MeasureItem hands this height to every item.
    ''' </summary>
    Private _ItemsHeight As Integer = 17
    <DefaultValue(17)> _
    Public Property ItemsHeight() As Integer
        Get
            Return _ItemsHeight
        End Get
        Set(ByVal value As Integer)
            _ItemsHeight = value
            CB.ItemHeight = value
            CB.DropDownHeight = _ItemsHeight * _MaxDropDownItems + 2
        End Set
    End Property

    ''' <summary>
    ''' Clamped to at least 1, e.g. 0 becomes 1 and gives a drop-down height of 17 * 1 + 2 = 19
    ''' pixels with the default item height.
    ''' </summary>
    Private _MaxDropDownItems As Integer = 8
    <DefaultValue(8)> _
    Public Property MaxDropDownItems() As Integer
        Get
            Return _MaxDropDownItems
        End Get
        Set(ByVal value As Integer)
            If value < 1 Then value = 1
            _MaxDropDownItems = value
            CB.DropDownHeight = _ItemsHeight * _MaxDropDownItems + 2
            Invalidate()
        End Set
    End Property

    Private _DropDownLines As Boolean = False
    <DefaultValue(False)> _
    Public Property DropDownLines() As Boolean
        Get
            Return _DropDownLines
        End Get
        Set(ByVal value As Boolean)
            _DropDownLines = value
        End Set
    End Property

    Private _DropDownWidth As Integer = 0
    <DefaultValue(0)> _
    Public Property DropDownWidth() As Integer
        Get
            Return _DropDownWidth
        End Get
        Set(ByVal value As Integer)
            _DropDownWidth = value
        End Set
    End Property

    Private _DropDownOffsets As New Point(0, 0)
    <DefaultValue(GetType(Point), "0, 0")>
    Public Property DropDownOffsets() As Point
        Get
            Return _DropDownOffsets
        End Get
        Set(ByVal value As Point)
            _DropDownOffsets = value
        End Set
    End Property

    Private _BorderColor As Color = Color.LightSlateGray
    <DefaultValue(GetType(Color), "LightSlateGray")> _
    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Keeps its own field rather than the base colour and copies it to TB; OnPaint fills with it
    ''' when the control is unfocused and not Selected.
    ''' </summary>
    Private _BackColor As Color = Color.White
    <DefaultValue(GetType(Color), "White")> _
    Public Overrides Property BackColor() As Color
        Get
            Return _BackColor
        End Get
        Set(ByVal value As Color)
            _BackColor = value
            TB.BackColor = value
        End Set
    End Property

    Private _BackColorFocus As Color = Color.White
    <DefaultValue(GetType(Color), "White")> _
    Public Property BackColorFocus() As Color
        Get
            Return _BackColorFocus
        End Get
        Set(ByVal value As Color)
            _BackColorFocus = value
        End Set
    End Property

    ''' <summary>
    ''' Copied to TB and used by OnPaint for list-style text when the control is not Selected.
    ''' </summary>
    Private _ForeColor As Color = Color.Black
    <DefaultValue(GetType(Color), "Black")> _
    Public Overrides Property ForeColor() As Color
        Get
            Return _ForeColor
        End Get
        Set(ByVal value As Color)
            _ForeColor = value
            TB.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' This and the following drop-down colours are read by CB_DrawItem each time an item is drawn,
    ''' so changes show on the next opening of the list.
    ''' </summary>
    Private _DropDownBackColor As Color = Color.LightGoldenrodYellow
    <DefaultValue(GetType(Color), "LightGoldenrodYellow")> _
    Public Property DropDownBackColor() As Color
        Get
            Return _DropDownBackColor
        End Get
        Set(ByVal value As Color)
            _DropDownBackColor = value
        End Set
    End Property

    Private _DropDownForeColor As Color = Color.Black
    <DefaultValue(GetType(Color), "Black")> _
    Public Property DropDownForeColor() As Color
        Get
            Return _DropDownForeColor
        End Get
        Set(ByVal value As Color)
            _DropDownForeColor = value
        End Set
    End Property

    Private _DropDownSelBackColor As Color = Color.RoyalBlue
    <DefaultValue(GetType(Color), "RoyalBlue")> _
    Public Property DropDownSelBackColor() As Color
        Get
            Return _DropDownSelBackColor
        End Get
        Set(ByVal value As Color)
            _DropDownSelBackColor = value
        End Set
    End Property

    Private _DropDownSelForeColor As Color = Color.White
    <DefaultValue(GetType(Color), "White")> _
    Public Property DropDownSelForeColor() As Color
        Get
            Return _DropDownSelForeColor
        End Get
        Set(ByVal value As Color)
            _DropDownSelForeColor = value
        End Set
    End Property

    Private _DropDownLinesColor As Color = Color.LightGray
    <DefaultValue(GetType(Color), "LightGray")> _
    Public Property DropDownLinesColor() As Color
        Get
            Return _DropDownLinesColor
        End Get
        Set(ByVal value As Color)
            _DropDownLinesColor = value
        End Set
    End Property

    Private _ForeColorDisabled As Color = Color.Gray
    <DefaultValue(GetType(Color), "Gray")> _
    Public Property ForeColorDisabled() As Color
        Get
            Return _ForeColorDisabled
        End Get
        Set(ByVal value As Color)
            _ForeColorDisabled = value
        End Set
    End Property

    ''' <summary>
    ''' The three Selection colours take precedence over focus and normal colours in OnPaint
    ''' whenever Selected is true, unless the control is disabled with DisableViewGrayed set.
    ''' </summary>
    Private _SelectionBackColor As Color = Color.DodgerBlue
    <DefaultValue(GetType(Color), "DodgerBlue")> _
    Public Property SelectionBackColor() As Color
        Get
            Return _SelectionBackColor
        End Get
        Set(ByVal value As Color)
            _SelectionBackColor = value
        End Set
    End Property

    Private _SelectionForeColor As Color = Color.Black
    <DefaultValue(GetType(Color), "Black")> _
    Public Property SelectionForeColor() As Color
        Get
            Return _SelectionForeColor
        End Get
        Set(ByVal value As Color)
            _SelectionForeColor = value
        End Set
    End Property

    Private _SelectionBorderColor As Color = Color.Navy
    <DefaultValue(GetType(Color), "Navy")> _
    Public Property SelectionBorderColor() As Color
        Get
            Return _SelectionBorderColor
        End Get
        Set(ByVal value As Color)
            _SelectionBorderColor = value
        End Set
    End Property

    ''' <summary>
    ''' Highlight flag for OnPaint; the setter repaints so the change shows at once.
    ''' </summary>
    Private _Selected As Boolean = False
    <Browsable(False)> _
    <DefaultValue(False)> _
    Public Property Selected() As Boolean
        Get
            Return _Selected
        End Get
        Set(ByVal value As Boolean)
            _Selected = value
            Invalidate()
        End Set
    End Property

#End Region '############################################################################
#Region " Propiedades Solo Agregadas Por Este Control "

    ''' <summary>
    ''' Each character listed here is rejected by TB_KeyPress, which marks it handled and returns
    ''' before forwarding KeyPress.
    ''' </summary>
    Private _AllowedSymbols As String = ""
    <DefaultValue("")> _
    Public Property AllowedSymbols() As String
        Get
            Return _AllowedSymbols
        End Get
        Set(ByVal value As String)
            _AllowedSymbols = value
        End Set
    End Property

#End Region '############################################################################
#Region " Propiedades Sobre Escrita "

    ''' <summary>
    ''' Returns TB's text in DropDown style and the cached item text in list style.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property Text() As String
        Get
            If _DropDownStyle = enmStyles.DropDown Then
                Return TB.Text
            Else
                Return _Text
            End If
        End Get
        Set(ByVal value As String)
            ' The value is ignored unless the control is enabled, loaded, TB is visible, the style
            ' is DropDown and CB has no selection, so text can only be set as free text with
            ' nothing selected.
            If Enabled = False Then Exit Property
            If _Loaded = False Then Exit Property
            If TB.Visible = False Then Exit Property
            If _DropDownStyle = enmStyles.DropDownList Then Exit Property
            If CB.SelectedIndex >= 0 Then Exit Property
            TB.Text = value
            Invalidate()
        End Set
    End Property

#End Region '############################################################################
#Region " Propiedades Sólo Solo Para Designer "

    ''' <summary>
    ''' Reports whether SelectedIndex differs from the snapshot in _OldIndex; setting False takes a
    ''' new snapshot, while setting True stores -2, which a selection index (never below -1) cannot
    ''' equal, so Modified reads True until reset.
    ''' </summary>
    Private _OldIndex As Integer
    <DefaultValue(False)> _
    Public Property Modified() As Boolean
        Get
            If SelectedIndex = _OldIndex Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                _OldIndex = SelectedIndex
            Else
                _OldIndex = -2
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored for the designer and callers; the combined enmSetTB flags are kept as given.
    ''' </summary>
    Private _SettingsTB As enmSetTB = enmSetTB.None
    <DefaultValue(GetType(enmSetTB), "None")> _
    Public Property SettingsTB() As enmSetTB
        Get
            Return _SettingsTB
        End Get
        Set(ByVal value As enmSetTB)
            _SettingsTB = value
        End Set
    End Property

#End Region '############################################################################
#Region " Propiedades Solo Para Apariencia "

    Private _BtnArrowColor As Color = Color.Navy
    <DefaultValue(GetType(Color), "Navy")> _
    Public Property BtnArrowColor() As Color
        Get
            Return _BtnArrowColor
        End Get
        Set(ByVal value As Color)
            _BtnArrowColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Out state paints BtnColorBegin to BtnColorEnd from top to bottom; hover uses the hover pair,
    ''' and the pressed state uses the hover pair reversed.
    ''' </summary>
    Private _BtnColorBegin As Color = Color.White
    <DefaultValue(GetType(Color), "White")> _
    Public Property BtnColorBegin() As Color
        Get
            Return _BtnColorBegin
        End Get
        Set(ByVal value As Color)
            _BtnColorBegin = value
            Invalidate()
        End Set
    End Property

    Private _BtnColorEnd As Color = Color.DarkGray
    <DefaultValue(GetType(Color), "DarkGray")> _
    Public Property BtnColorEnd() As Color
        Get
            Return _BtnColorEnd
        End Get
        Set(ByVal value As Color)
            _BtnColorEnd = value
            Invalidate()
        End Set
    End Property

    Private _BtnHoverColorBegin As Color = Color.GhostWhite
    <DefaultValue(GetType(Color), "GhostWhite")> _
    Public Property BtnHoverColorBegin() As Color
        Get
            Return _BtnHoverColorBegin
        End Get
        Set(ByVal value As Color)
            _BtnHoverColorBegin = value
        End Set
    End Property

    Private _BtnHoverColorEnd As Color = Color.CornflowerBlue
    <DefaultValue(GetType(Color), "CornflowerBlue")> _
    Public Property BtnHoverColorEnd() As Color
        Get
            Return _BtnHoverColorEnd
        End Get
        Set(ByVal value As Color)
            _BtnHoverColorEnd = value
        End Set
    End Property

    ''' <summary>
    ''' Widths from 1 up to one less than the system vertical scroll-bar width are replaced by 0
    ''' (Nothing for an Integer), while 0, negatives and wider values are kept, e.g. with a 17-pixel
    ''' scroll bar, 10 stores 0 and 20 stores 20.
    ''' </summary>
    Private _BtnWidth As Integer = Nothing
    <DefaultValue(0)>
    Public Property BtnWidth() As Integer
        Get
            Return _BtnWidth
        End Get
        Set(ByVal value As Integer)
            If value > 0 AndAlso value < SystemInformation.VerticalScrollBarWidth Then
                _BtnWidth = Nothing
            Else
                _BtnWidth = value
            End If
            CalculateSizes()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Changing it calls CalculateSizes.
    ''' </summary>
    Private _TextOffsets_TB As Point = New Point(3, 3)
    <DefaultValue(GetType(Point), "3, 3")> _
    Public Property TextOffsets_TB() As Point
        Get
            Return _TextOffsets_TB
        End Get
        Set(ByVal value As Point)
            _TextOffsets_TB = value
            CalculateSizes()
        End Set
    End Property

    ''' <summary>
    ''' Position where OnPaint draws the item text in list style or when disabled.
    ''' </summary>
    Private _TextOffsets_TB_List As Point = New Point(1, 3)
    <DefaultValue(GetType(Point), "1, 3")> _
    Public Property TextOffsets_TB_List() As Point
        Get
            Return _TextOffsets_TB_List
        End Get
        Set(ByVal value As Point)
            _TextOffsets_TB_List = value
        End Set
    End Property

    ''' <summary>
    ''' Offset added to each item's bounds when CB_DrawItem draws its text.
    ''' </summary>
    Private _TextOffsets_DD As Point = New Point(0, 0)
    <DefaultValue(GetType(Point), "0, 0")> _
    Public Property TextOffsets_DD() As Point
        Get
            Return _TextOffsets_DD
        End Get
        Set(ByVal value As Point)
            _TextOffsets_DD = value
        End Set
    End Property

#End Region '############################################################################
#Region " Metodos Publicos "

    ''' <summary>
    ''' Prefix search: returns the first index whose first Text.Length characters equal Text,
    ''' upper-casing both sides unless MachCase is set, e.g. items "Apple" and "Apricot" with "ap"
    ''' give 0. An empty Text matches the first item, since the first zero characters of any item
    ''' are "". With no items it returns -1 and leaves the selection alone; with SetNewIndex a
    ''' result of -1 clears the selection, and BlockChoice decides whether that change raises
    ''' Choice.
    ''' </summary>
    Public Function FindText(ByVal Text As String, Optional ByVal MachCase As Boolean = False, Optional ByVal SetNewIndex As Boolean = False, Optional ByVal BlockChoice As Boolean = False) As Integer
        Dim I, Max As Integer
        Dim Index As Integer = -1
        Max = CB.Items.Count - 1
        Dim OldBlock As Boolean
        Dim TextLength As Integer = Text.Length
        OldBlock = _BlockEventChoiceByCode
        I = 0
        If Max >= 0 Then
            ' The caller's blocking flag is swapped in only for the SelectedIndex assignment and
            ' restored before returning.
            _BlockEventChoiceByCode = BlockChoice
            If MachCase Then
                For I = 0 To Max
                    If Mid(CStr(CB.Items(I)), 1, TextLength) = Text Then
                        Index = I
                        Exit For
                    End If
                Next
            Else
                Text = Text.ToUpper
                For I = 0 To Max
                    If Mid(CStr(CB.Items(I)), 1, TextLength).ToUpper = Text Then
                        Index = I
                        Exit For
                    End If
                Next
            End If
            If SetNewIndex Then
                SelectedIndex = Index
            End If
        End If
        _BlockEventChoiceByCode = OldBlock
        Return Index
    End Function

    ''' <summary>
    ''' Substring search that never changes the selection; an empty Text or an empty list returns
    ''' -1, unlike FindText. InStr returns a 1-based position or 0, so any position above 0 is a
    ''' hit.
    ''' </summary>
    Public Function FindInText(ByVal Text As String, Optional ByVal MachCase As Boolean = False) As Integer
        Dim I, Max As Integer
        Dim Index As Integer = -1
        Max = CB.Items.Count - 1
        Dim TextLength As Integer = Text.Length
        I = 0
        If TextLength <> 0 AndAlso Max >= 0 Then
            If MachCase Then
                For I = 0 To Max
                    If InStr(CStr(CB.Items(I)), Text) > 0 Then
                        Index = I
                        Exit For
                    End If
                Next
            Else
                Text = Text.ToUpper
                For I = 0 To Max
                    ' Each item is passed through a Strings method named by resource RcStr06,
                    ' invoked by reflection, and its result is compared with the upper-cased
                    ' search text.
                    If InStr(CStr(GetType(Strings).InvokeMember(My.Resources.RcStr06, BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, New Object() {CB.Items(I)})), Text) > 0 Then
                        Index = I
                        Exit For
                    End If
                Next
            End If
        End If
        Return Index
    End Function

    ''' <summary>
    ''' Raises Choice for the current selection, or "" and -1 with none, without checking
    ''' _BlockEventChoiceByCode.
    ''' </summary>
    Public Sub RaiseEventChoice()
        If CB.SelectedIndex < 0 Then
            RaiseEvent Choice("", -1)
        Else
            RaiseEvent Choice(CB.Items(CB.SelectedIndex).ToString, CB.SelectedIndex)
        End If
    End Sub

#End Region '############################################################################
#Region " Eventos Sobre Escritos "

    ''' <summary>
    ''' Order matters: sizes are computed before the first paint, the Modified snapshot is taken
    ''' from the loaded selection, and _Loaded is set before Invalidate so that paint is not
    ''' skipped.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        CalculateSizes()
        CB.Visible = False
        _OldIndex = SelectedIndex
        _Loaded = True
        Invalidate()
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not _Loaded Then Exit Sub
        ' The bitmap keeps the size it was created with; OnResize sets it to Nothing so a new one
        ' is made here.
        If _Buffer Is Nothing Then
            _Buffer = New Bitmap(_ControlWidth, _ControlHeight)
        End If
        Dim HalfArrow As Integer
        Dim G As Graphics = Graphics.FromImage(_Buffer)
        G.SmoothingMode = SmoothingMode.None
        Dim BrushBtn As LinearGradientBrush
        Dim ArrowWidth As Integer
        Dim PenBorder, PenArrow As Pen
        Dim Rect As New Rectangle(0, 0, _ControlWidth - 1, _ControlHeight - 1)
        Dim BrushBack, BrushText As SolidBrush
        ' Colour precedence is disabled-and-grayed, then Selected, then focused, then normal; the
        ' grayed and flat-button cases read Parent.BackColor, so they need a parent.
        If Not Enabled AndAlso _DisableViewGrayed Then
            BrushBack = New SolidBrush(Parent.BackColor)
            BrushText = New SolidBrush(_ForeColorDisabled)
            PenBorder = New Pen(_ForeColorDisabled)
            PenArrow = New Pen(_ForeColorDisabled)
        Else
            If _Selected Then
                BrushBack = New SolidBrush(_SelectionBackColor)
                BrushText = New SolidBrush(_SelectionForeColor)
                PenBorder = New Pen(_SelectionBorderColor)
            Else
                If _HasFocus Then
                    BrushBack = New SolidBrush(_BackColorFocus)
                Else
                    BrushBack = New SolidBrush(_BackColor)
                End If
                BrushText = New SolidBrush(_ForeColor)
                PenBorder = New Pen(_BorderColor)
            End If
            PenArrow = New Pen(_BtnArrowColor)
        End If
        G.FillRectangle(BrushBack, Rect)
        Dim Xc, X1, X2, Yc, Y1, Y2 As Integer
        Dim TextDraw As String
        ' In DropDown style TB shows the text itself, so text is drawn here only in list style or
        ' when disabled.
        If _DropDownStyle = enmStyles.DropDownList OrElse _State = enmState.Disabled Then
            TextDraw = ""
            If _State = enmState.Disabled Then
                If _ClearTextOnDisable Then
                    TextDraw = ""
                Else
                    TextDraw = TB.Text
                End If
            Else
                ' _Text is refreshed from CB on every paint so it matches the current selection
                ' even if no selection event was seen.
                If CB.SelectedIndex < 0 Then
                    _Text = ""
                Else
                    _Text = CB.Items(CB.SelectedIndex).ToString
                End If
                TextDraw = _Text
            End If
            Text = TextDraw
            G.SmoothingMode = SmoothingMode.AntiAlias
            G.DrawString(TextDraw, _TextFont, BrushText, _TextOffsets_TB_List.X, _TextOffsets_TB_List.Y)
            G.SmoothingMode = SmoothingMode.None
        End If
        ' Disabled, and any state not listed, paints the button flat in the parent's back colour.
        Select Case _State
            Case enmState.Out
                BrushBtn = New LinearGradientBrush(_ButtonRect, _BtnColorBegin, _BtnColorEnd, LinearGradientMode.Vertical)
            Case enmState.HoverButton
                BrushBtn = New LinearGradientBrush(_ButtonRect, _BtnHoverColorBegin, _BtnHoverColorEnd, LinearGradientMode.Vertical)
            Case enmState.DownButton
                BrushBtn = New LinearGradientBrush(_ButtonRect, _BtnHoverColorEnd, _BtnHoverColorBegin, LinearGradientMode.Vertical)
            Case Else
                BrushBtn = New LinearGradientBrush(_ButtonRect, Parent.BackColor, Parent.BackColor, LinearGradientMode.Vertical)
        End Select
        G.FillRectangle(BrushBtn, _ButtonRect)
        ' Arrow geometry, e.g. for a 20-pixel-high button: HalfArrow is 6, Yc = 20 - (20 - 6) \ 2
        ' = 13 (14 when pressed), Y1 = 13 - 6 + 1 = 8, and X1 and X2 are Xc - 5 and Xc + 5, so the
        ' tip is below the base and the arrow points down.
        ArrowWidth = 11
        HalfArrow = (ArrowWidth + 1) \ 2
        Yc = (_ButtonRect.Height - HalfArrow) \ 2
        Yc = _ButtonRect.Height - Yc + IIf(_State = enmState.DownButton, 1, 0)
        Y1 = Yc - HalfArrow + 1
        Y2 = Y1
        Xc = _ButtonRect.Left + Int(_ButtonRect.Width \ 2)
        X1 = CInt(Xc - (ArrowWidth - 1) / 2)
        X2 = X1 + ArrowWidth - 1
        ' Four pairs of lines from tips one pixel higher each time give the downward arrow a
        ' filled four-pixel thickness.
        For I As Integer = 0 To 3
            G.DrawLine(PenArrow, Xc, Yc - I, X1 + I, Y1)
            G.DrawLine(PenArrow, Xc, Yc - I, X2 - I, Y2)
        Next
        ' Separator between text area and button, then the outer border, drawn last so neither is
        ' covered by the fills.
        G.DrawLine(PenBorder, _ButtonRect.Left, 1, _ButtonRect.Left, _ControlHeight - 1)
        G.DrawRectangle(PenBorder, Rect)
        e.Graphics.DrawImageUnscaled(_Buffer, 0, 0)
        ' Pens, brushes and the Graphics are made anew on every paint, so each is disposed here;
        ' the bitmap is kept for the next paint.
        PenBorder.Dispose()
        PenArrow.Dispose()
        BrushBack.Dispose()
        BrushText.Dispose()
        BrushBtn.Dispose()
        G.Dispose()
    End Sub

    ''' <summary>
    ''' Base handling is not called, so a parent back-colour change runs no base logic; OnPaint
    ''' reads Parent.BackColor directly on its next repaint.
    ''' </summary>
    Protected Overrides Sub OnParentBackColorChanged(ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Clearing goes through SelectedIndex, so CB_SelectedIndexChanged empties _Text and TB, and
    ''' _OldIndex is set to -1 so Modified reads False afterwards.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        If Enabled Then
            _State = enmState.Out
        Else
            _State = enmState.Disabled
            If _ClearTextOnDisable Then
                SelectedIndex = -1
                _OldIndex = -1
                TB.Text = ""
            End If
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' The bitmap is disposed so OnPaint builds one of the new size, and CalculateSizes runs before
    ''' the repaint so the layout matches it.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        If _Buffer IsNot Nothing Then
            _Buffer.Dispose()
            _Buffer = Nothing
        End If
        CalculateSizes()
        Invalidate()
        MyBase.OnResize(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        _State = enmState.Out
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' The button strip is tested by X alone, e.g. width 120 with a 17-pixel button gives
    ''' HoverButton for X of 103 or more.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.X >= _ControlWidth - _ButtonWidth Then
            _State = enmState.HoverButton
        Else
            _State = enmState.Out
        End If
        Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>
    ''' Any press ends a typed search and copies _WasDropped into _IsDropped, so a press arriving
    ''' before TimerDD fires is treated as closing the list.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        _MouseDown = True
        _AutoFinding = False
        _AutoFindText = ""
        _IsDropped = _WasDropped
        _WasDropped = False
        ' A press on the button only shows it pressed; opening or closing happens in OnMouseUp.
        If e.X >= _ControlWidth - _ButtonWidth Then
            _State = enmState.DownButton
        ElseIf e.X < _ControlWidth Then
            ' In the text area, a first click without focus or a focused click with no text opens
            ' the list; a focused click on existing text re-raises Choice for the current item
            ' without checking the blocking flag.
            If _HasFocus Then
                If _Text = "" Then
                    _State = enmState.DownButton
                    _IsDropped = True
                    _WasDropped = True
                    CB.DroppedDown = True
                Else
                    RaiseEvent Choice(CB.Items(CB.SelectedIndex).ToString, CB.SelectedIndex)
                    _State = enmState.Out
                End If
            Else
                _State = enmState.DownButton
                _IsDropped = True
                _WasDropped = True
                CB.DroppedDown = True
            End If
        Else
            _State = enmState.Out
        End If
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Only a release over the button toggles the list: with _IsDropped set the list is closed,
    ''' otherwise it is opened and both drop flags are set.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        _MouseDown = False
        If e.X >= _ControlWidth - _ButtonWidth Then
            _State = enmState.HoverButton
        Else
            _State = enmState.Out
        End If
        If _State = enmState.HoverButton Then
            If _IsDropped Then
                _IsDropped = False
                CB.DroppedDown = False
            Else
                _IsDropped = True
                _WasDropped = True
                CB.DroppedDown = True
            End If
        End If
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Moves focus to CB after base handling; CB_GotFocus then marks this control as focused.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseWheel(e)
        CB.Focus()
    End Sub

    ''' <summary>
    ''' In list style an arrow key is only recorded here and TimerFocus is started; the step happens
    ''' in TimerFocus_Tick, which also checks EnableScroll.
    ''' </summary>
    Protected Overrides Sub OnPreviewKeyDown(ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        If DropDownStyle = enmStyles.DropDownList Then
            Select Case e.KeyCode
                Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                    _KeyScrolling = True
                    _ScrollKey = e.KeyCode
                    TimerFocus.Start()
            End Select
        End If
        MyBase.OnPreviewKeyDown(e)
    End Sub

    ''' <summary>
    ''' In list style, Enter finishes a typed search at once and then raises Choice unless blocked;
    ''' the index set here raises no Choice of its own while _AutoFinding is set, so Choice comes
    ''' once, from this handler.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If _DropDownStyle = enmStyles.DropDown Then Exit Sub
        Dim TextLength, Index As Integer
        Select Case e.KeyCode
            Case Keys.Return
                TextLength = _AutoFindText.Length
                If _AutoFinding AndAlso TextLength > 0 AndAlso TextLength <= _AutoFindLength Then
                    Index = FindText(_AutoFindText, _AutoFindMachCase, False, False)
                    If Index < 0 Then
                        TimerCombo.Enabled = False
                        _AutoFindText = ""
                        _AutoFinding = False
                    Else
                        CB.SelectedIndex = Index
                        Invalidate()
                    End If
                End If
                If Not _BlockEventChoiceByCode Then
                    If CB.Items.Count = 0 OrElse CB.SelectedIndex < 0 Then
                        RaiseEvent Choice("", -1)
                    Else
                        RaiseEvent Choice(CB.Items(CB.SelectedIndex).ToString, CB.SelectedIndex)
                    End If
                End If
                ' Suppressing the key press keeps Enter out of OnKeyPress, so it is not added to
                ' _AutoFindText.
                e.SuppressKeyPress = True
        End Select
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' Each character is appended to the search and the prefix is matched at once, e.g. with
    ''' AutoFindLength 3, typing "abcd" resets the search on "d" and that character is dropped.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If _DropDownStyle = enmStyles.DropDown Then Exit Sub
        If CB.Items.Count > 0 AndAlso _AutoFindSeconds > 0 AndAlso _AutoFindLength > 0 Then
            _AutoFinding = True
            _AutoFindText &= e.KeyChar
            Dim TextLength As Integer = _AutoFindText.Length
            If TextLength > _AutoFindLength Then
                TimerCombo.Enabled = False
                _AutoFindText = ""
                _AutoFinding = False
            Else
                ' The timer is started only by the first key and not restarted, so the search
                ' window runs from the first keystroke rather than the last.
                If Not TimerCombo.Enabled Then
                    TimerCombo.Enabled = True
                End If
                Dim Index As Integer = FindText(_AutoFindText, _AutoFindMachCase, False, False)
                If Index < 0 Then
                    TimerCombo.Enabled = False
                    _AutoFindText = ""
                    _AutoFinding = False
                Else
                    ' Made while _AutoFinding is true, so CB_SelectedIndexChanged raises no Choice
                    ' unless a key scroll is also under way with BlockEventChoiceOnScroll off.
                    CB.SelectedIndex = Index
                End If
            End If
            Invalidate()
        End If
        MyBase.OnKeyPress(e)
    End Sub

#End Region '############################################################################
#Region " Eventos De Controles "

    ''' <summary>
    ''' Focus on this control, TB or CB all lead to ShowFocus and HideFocus, so the focused look
    ''' holds while focus moves among the three.
    ''' </summary>
    Private Sub CboEx_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowFocus()
    End Sub

    Private Sub CboEx_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        HideFocus()
    End Sub

    ''' <summary>
    ''' Draws every list item with the drop-down colours; e.Index below 0 is skipped, and "And 1"
    ''' tests the Selected bit of DrawItemState to switch to the selection colours.
    ''' </summary>
    Private Sub CB_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles CB.DrawItem
        If e.Index >= 0 Then
            e.DrawBackground()
            Dim BrushBack As New SolidBrush(_DropDownBackColor)
            Dim BrushText As New SolidBrush(_DropDownForeColor)
            Dim PenLine As Pen
            Dim SelState As Integer = CInt(e.State) And 1
            If SelState = 1 Then
                BrushBack.Dispose()
                BrushText.Dispose()
                BrushBack = New SolidBrush(_DropDownSelBackColor)
                BrushText = New SolidBrush(_DropDownSelForeColor)
            End If
            e.Graphics.FillRectangle(BrushBack, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            e.Graphics.DrawString(CStr(CB.Items(e.Index)), _DropDownFont, BrushText, e.Bounds.X + _TextOffsets_DD.X, e.Bounds.Y + _TextOffsets_DD.Y)
            e.DrawFocusRectangle()
            ' Optional separator along the bottom pixel row of each item rectangle.
            If _DropDownLines Then
                PenLine = New Pen(_DropDownLinesColor)
                Dim R As Rectangle = e.Bounds
                e.Graphics.DrawLine(PenLine, R.X, R.Y + R.Height - 1, R.X + R.Width - 1, R.Y + R.Height - 1)
                PenLine.Dispose()
            End If
            BrushBack.Dispose()
            BrushText.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Starting TimerDD leaves _WasDropped set for one timer interval, so the click that closed the
    ''' list is read as a close by OnMouseDown and OnMouseUp.
    ''' </summary>
    Private Sub CB_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB.DropDownClosed
        TimerDD.Start()
        RaiseEvent DropDownClosed(sender, e)
    End Sub

    Private Sub CB_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB.GotFocus
        ShowFocus()
    End Sub

    Private Sub CB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB.LostFocus
        HideFocus()
    End Sub

    ''' <summary>
    ''' Gives every item ItemsHeight, matching the height used for the drop-down size.
    ''' </summary>
    Private Sub CB_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles CB.MeasureItem
        If e.Index >= 0 Then
            e.ItemHeight = _ItemsHeight
        End If
    End Sub

    ''' <summary>
    ''' Every selection change ends here: with no selection all three text copies are cleared and no
    ''' Choice is raised. Otherwise, unless blocked, DropDown style always raises Choice, while list
    ''' style raises it only when neither a typed search nor a key scroll is running, or during a
    ''' key scroll with BlockEventChoiceOnScroll off.
    ''' </summary>
    Private Sub CB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB.SelectedIndexChanged
        If CB.SelectedIndex < 0 Then
            _Text = ""
            MyBase.Text = ""
            TB.Text = ""
            Invalidate()
        Else
            Dim ItemText As String = CB.Items(CB.SelectedIndex).ToString
            _Text = ItemText
            MyBase.Text = ItemText
            If Not _BlockEventChoiceByCode Then
                If _DropDownStyle = enmStyles.DropDown Then
                    RaiseEvent Choice(ItemText, CB.SelectedIndex)
                ElseIf _AutoFinding Then
                    If _KeyScrolling Then
                        If Not _BlockEventChoiceOnScroll Then
                            RaiseEvent Choice(ItemText, CB.SelectedIndex)
                        End If
                    End If
                ElseIf _KeyScrolling Then
                    If Not _BlockEventChoiceOnScroll Then
                        RaiseEvent Choice(ItemText, CB.SelectedIndex)
                    End If
                Else
                    RaiseEvent Choice(ItemText, CB.SelectedIndex)
                End If
            End If
            ' TB receives the item text in both styles, so it is current when DropDown style shows
            ' it.
            TB.Text = ItemText
            Invalidate()
        End If
    End Sub

    Private Sub TB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TB.KeyDown
        RaiseEvent KeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Backspace returns at once without raising KeyPress; characters listed in AllowedSymbols are
    ''' swallowed the same way.
    ''' </summary>
    Private Sub TB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TB.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 8 Then Exit Sub
        If _AllowedSymbols.Length > 0 AndAlso InStr(_AllowedSymbols, e.KeyChar) > 0 Then
            e.Handled = True
            Exit Sub
        End If
        Dim TextTB As String
        Dim Index As Integer
        Dim OldBlock As Boolean
        ' Enter with blank text reports "" and -1; otherwise the text is matched by prefix,
        ' case-insensitive, and a match is selected so CB_SelectedIndexChanged reports it and puts
        ' the full item text into TB.
        If KeyAscii = 13 Then
            TextTB = TB.Text
            If TextTB.Trim.Length = 0 Then
                If Not _BlockEventChoiceByCode Then
                    RaiseEvent Choice("", -1)
                End If
            Else
                Index = FindText(TextTB, False, False, False)
                ' With no match the selection is cleared under a forced block; the clear passes
                ' through CB_SelectedIndexChanged, which empties TB, so the typed text is put back
                ' before Choice reports it with -1.
                If Index < 0 Then
                    OldBlock = _BlockEventChoiceByCode
                    _BlockEventChoiceByCode = True
                    CB.SelectedIndex = -1
                    CB.Text = TextTB
                    If TB.Text <> TextTB Then
                        TB.Text = TextTB
                    End If
                    _BlockEventChoiceByCode = OldBlock
                    If Not _BlockEventChoiceByCode Then
                        RaiseEvent Choice(TextTB, -1)
                    End If
                Else
                    CB.SelectedIndex = Index
                End If
            End If
            ' Marking Enter handled keeps it from reaching TB as input; KeyPress is still
            ' forwarded to listeners.
            e.Handled = True
        End If
        RaiseEvent KeyPress(sender, e)
    End Sub

    Private Sub TB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TB.KeyUp
        RaiseEvent KeyUp(sender, e)
    End Sub

    Private Sub TB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB.TextChanged
        RaiseEvent TextChanged(sender, e)
    End Sub

    Private Sub TB_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB.GotFocus
        ShowFocus()
    End Sub

    Private Sub TB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB.LostFocus
        HideFocus()
    End Sub

    ''' <summary>
    ''' Timers here are one-shot: each tick stops its timer first.
    ''' </summary>
    Private Sub TimerDD_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerDD.Tick
        TimerDD.Stop()
        _WasDropped = False
    End Sub

    ''' <summary>
    ''' End of the typed-search window: a pending prefix within the length limit is applied one last
    ''' time, and the search state is then cleared. The index is set while _AutoFinding is still
    ''' true, so it raises no Choice.
    ''' </summary>
    Private Sub TimerCombo_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerCombo.Tick
        TimerCombo.Enabled = False
        Dim TextLength As Integer = _AutoFindText.Length
        If TextLength > 0 AndAlso TextLength <= _AutoFindLength Then
            Dim Index As Integer = FindText(_AutoFindText, _AutoFindMachCase, False, False)
            If Index > -1 Then
                CB.SelectedIndex = Index
                Invalidate()
            End If
        End If
        _AutoFindText = ""
        _AutoFinding = False
    End Sub

    ''' <summary>
    ''' Applies a deferred arrow key, staying within bounds, e.g. with 5 items, Down at index 4
    ''' stays at 4, and Down with no selection moves to 0. _KeyScrolling is cleared only after the
    ''' step, so CB_SelectedIndexChanged sees the change as a scroll.
    ''' </summary>
    Private Sub TimerFocus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFocus.Tick
        TimerFocus.Stop()
        _HasFocus = True
        If _EnableScroll Then
            Dim Index As Integer = CB.SelectedIndex
            Select Case _ScrollKey
                Case Keys.Left, Keys.Up
                    If Index > 0 Then
                        CB.SelectedIndex = Index - 1
                    End If
                Case Keys.Right, Keys.Down
                    If Index < CB.Items.Count - 1 Then
                        CB.SelectedIndex = Index + 1
                    End If
            End Select
            _KeyScrolling = False
            ' When scroll Choices are blocked, focus is pulled back to this control; otherwise the
            ' focused look is dropped.
            If _BlockEventChoiceOnScroll Then
                ShowFocus()
                Focus()
            Else
                _HasFocus = False
            End If
        Else
            ShowFocus()
            Focus()
        End If
    End Sub

#End Region '############################################################################
#Region " Metodos Privados "

    Private Sub ShowFocus()
        _HasFocus = True
        Invalidate()
    End Sub

    ''' <summary>
    ''' Focus may only be moving between this control, TB and CB, so the focused look is removed
    ''' only when none of the three holds it.
    ''' </summary>
    Private Sub HideFocus()
        If Not TB.Focused AndAlso Not CB.Focused AndAlso Not Focused Then
            _HasFocus = False
            Invalidate()
        End If
    End Sub

#End Region '############################################################################

    ''' <summary>
    ''' Designer for the control: exposes TB's text baseline as a snap line and hides selected
    ''' properties in the property grid.
    ''' </summary>
    Public Class SnapLinesCB
        Inherits ControlDesigner

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Asks a temporary designer built for TB for its first baseline snap line, shifts it by
        ''' TB.Top into the control's coordinates and adds it to the default lines; if no designer
        ''' or control is found, only the defaults are returned.
        ''' </summary>
        Public Overrides ReadOnly Property SnapLines() As IList
            Get
                ' retrieve default snap lines
                Dim Lines As IList = MyBase.SnapLines

                Dim Actual As CboEx = TryCast(Control, CboEx)
                If Actual Is Nothing Then Return Lines

                ' convert its baseline snap line to the parent scope
                Dim TextBoxDesigner As IDesigner = TypeDescriptor.CreateDesigner(Actual.TB, GetType(IDesigner))
                If TextBoxDesigner Is Nothing Then Return Lines
                TextBoxDesigner.Initialize(Actual.TB)
                ' The temporary TB designer is disposed when the block ends, so it lives only long
                ' enough to read its snap lines.
                Using TextBoxDesigner
                    Dim Designer As ControlDesigner = TryCast(TextBoxDesigner, ControlDesigner)
                    If Designer Is Nothing Then Return Lines
                    For Each SnapLine As SnapLine In Designer.SnapLines
                        If SnapLine.SnapLineType = SnapLineType.Baseline Then
                            Lines.Add(New SnapLine( _
                              SnapLineType.Baseline, SnapLine.Offset + Actual.TB.Top, _
                              SnapLine.Filter, SnapLine.Priority))
                            Exit For
                        End If
                    Next
                End Using

                ' return target snap lines
                Return Lines

            End Get
        End Property

        ''' <summary>
        ''' Removes 24 properties, whose names are held in resources RcStr07 to RcStr30, after the
        ''' base filtering has run.
        ''' </summary>
        Protected Overrides Sub PostFilterProperties(ByVal Properties As System.Collections.IDictionary)
            MyBase.PostFilterProperties(Properties)
            With Properties
                .Remove(My.Resources.RcStr07)
                .Remove(My.Resources.RcStr08)
                .Remove(My.Resources.RcStr09)
                .Remove(My.Resources.RcStr10)
                .Remove(My.Resources.RcStr11)
                .Remove(My.Resources.RcStr12)
                .Remove(My.Resources.RcStr13)
                .Remove(My.Resources.RcStr14)
                .Remove(My.Resources.RcStr15)
                .Remove(My.Resources.RcStr16)
                .Remove(My.Resources.RcStr17)
                .Remove(My.Resources.RcStr18)
                .Remove(My.Resources.RcStr19)
                .Remove(My.Resources.RcStr20)
                .Remove(My.Resources.RcStr21)
                .Remove(My.Resources.RcStr22)
                .Remove(My.Resources.RcStr23)
                .Remove(My.Resources.RcStr24)
                .Remove(My.Resources.RcStr25)
                .Remove(My.Resources.RcStr26)
                .Remove(My.Resources.RcStr27)
                .Remove(My.Resources.RcStr28)
                .Remove(My.Resources.RcStr29)
                .Remove(My.Resources.RcStr30)
            End With
        End Sub

    End Class

End Class
