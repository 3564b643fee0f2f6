' Draws a custom-painted push button with a beveled, banded gradient face, an optional Image or
' Icon, a caption with an optional shadow and an optional arrow, all rendered into a cached bitmap
' that OnPaint copies to the screen. Mouse, focus and key handlers only update the shared fields
' _mouseStatus and _viewFocused and then call Invalidate. OnPaint combines those fields with
' Enabled into one CtlStatus, which picks the shades it derives from the back colors through bcClr
' and bcClrArr. Property setters store into private fields and mostly invalidate, while OnResize
' discards the cached bitmap so the next paint builds one at the new size. A click, by mouse
' release or Enter key, first pushes DialogResult to the owning form through RaiseClick and then
' raises Click.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.ComponentModel

''' <summary>
''' Makes Click the event the Windows Forms designer wires up on double-click; it names the Click
''' event declared in this class, which shadows the base control's Click.
''' </summary>
<DefaultEvent("Click")> _
Public Class BtnEx

#Region "Interne Enumerationen"

    ''' <summary>
    ''' Visual state OnPaint derives once per repaint from Enabled, DisableView, _mouseStatus and
    ''' _viewFocused; each value selects one color set for the Buff array, and Disabled also grays
    ''' the picture and the text.
    ''' </summary>
    Private Enum CtlStatus As Byte
        Normal = 0
        GotFocus = 1
        MouseOver = 2
        ClickDown = 3
        Disabled = 4
    End Enum

    ''' <summary>
    ''' Pointer state written by the mouse handlers: MouseOut when the pointer is away, MouseOver
    ''' while hovering, MouseClick between a press and its release; OnPaint maps MouseClick to the
    ''' pressed look.
    ''' </summary>
    Private Enum CtlMouseStatus As Byte
        MouseOut = 0
        MouseOver = 1
        MouseClick = 2
    End Enum

#End Region

#Region "Eigene Enumerationen"

    'Öffentliche Enumerationen:
    Public Enum e_Arrows As Byte
        ''' <summary>
        ''' Any value above None makes OnPaint draw a chevron arrow 15 pixels across, centered on
        ''' the button and pointing the named way.
        ''' </summary>
        None = 0   ' Kein Pfeil
        Up = 1     ' Pfeil oben zeichnen
        Down = 2   ' Pfeil unten zeichnen
        Left = 3   ' Pfeil links zeichnen
        Right = 4  ' Pfeil rechts zeichnen
    End Enum

    ''' <summary>
    ''' With NormalView a disabled button is painted with the Normal state colors and an ungrayed
    ''' picture and caption; GrayedView selects the Disabled color set.
    ''' </summary>
    Public Enum e_DisableView As Byte
        NormalView = 0  ' Button wie normaler wirken lassen was aber klickoesen nicht zulaesst
        GrayedView = 1  ' Button grau zeichnen
    End Enum

#End Region

    ''' <summary>
    ''' Shadows the base control's Click, so handlers must attach to this event; of the paths that
    ''' raise it, only RaiseEventClick passes the button as sender and a real EventArgs.
    ''' </summary>
    Public Event Click(ByVal sender As Object, ByVal e As EventArgs)

#Region "Declarations"

    'Eigenschaftsvariablen:
    Private _baseColor As Color
    ''' <summary>
    ''' Text and arrow color; ForeColor is overridden to read and write this field instead of the
    ''' base control's value.
    ''' </summary>
    Private _foreColor As Color
    ''' <summary>
    ''' Base color every palette is shaded from through bcClr, including the face gradient of all
    ''' enabled states and the frame of a grayed disabled button.
    ''' </summary>
    Private _backColor As Color
    ''' <summary>
    ''' Frame and rim color of the hover look, used only when ShowFocusRect is True.
    ''' </summary>
    Private _backColorHover As Color
    ''' <summary>
    ''' Frame and rim color of both the focused and the pressed look, used only when ShowFocusRect
    ''' is True.
    ''' </summary>
    Private _backColorFocus As Color
    ''' <summary>
    ''' Flat fill of a grayed disabled button; shifted 64 darker it also colors disabled text and
    ''' arrows.
    ''' </summary>
    Private _backColorDisabled As Color
    ''' <summary>
    ''' When True the other three corner mask colors follow MaskColorTopLeft and their own setters
    ''' ignore writes.
    ''' </summary>
    Private _maskColorLinked As Boolean
    ''' <summary>
    ''' Color of the single outermost corner pixel at the top left; the next three fields cover the
    ''' remaining corners the same way.
    ''' </summary>
    Private _maskColorTopLeft As Color
    Private _maskColorTopRight As Color
    Private _maskColorBottomLeft As Color
    Private _maskColorBottomRight As Color
    ''' <summary>
    ''' Caption as painted; OnTextChanged copies the base Text here, and OnPaint skips all text
    ''' drawing while it is empty.
    ''' </summary>
    Private _text As String = ""
    Private _textAlign As HorizontalAlignment
    ''' <summary>
    ''' Any point with both coordinates negative, such as the default (-1, -1), means automatic
    ''' layout; otherwise the caption's top-left corner is placed exactly here.
    ''' </summary>
    Private _textPosition As Point
    ''' <summary>
    ''' Decides where text goes relative to an Image; Overlay lays the caption out as if there were
    ''' no picture.
    ''' </summary>
    Private _textImageRelation As TextImageRelation
    Private _textShadow As Boolean
    Private _textShadowColor As Color
    ''' <summary>
    ''' Horizontal inset of left or right aligned text, and the gap between picture and caption in
    ''' the image-relative layouts.
    ''' </summary>
    Private _lblImageMargin As Integer
    ''' <summary>
    ''' Shared by all mouse and focus handlers; OnPaint reads it to choose between the normal, hover
    ''' and pressed colors.
    ''' </summary>
    Private _mouseStatus As CtlMouseStatus
    ''' <summary>
    ''' Copied to the owning form's DialogResult by RaiseClick before Click is raised; None leaves
    ''' the form untouched.
    ''' </summary>
    Private _dialogResult As DialogResult
    ''' <summary>
    ''' When False the hover, focus and pressed states reuse the Normal frame and rim shades instead
    ''' of BackColorHover or BackColorFocus.
    ''' </summary>
    Private _showFocusRect As Boolean
    ''' <summary>
    ''' Switches the hover face gradient to the stops 110, 100, 60 and 30 instead of the Normal 130,
    ''' 120, 70 and 50.
    ''' </summary>
    Private _hoverShade As Boolean
    Private _disableView As e_DisableView
    ''' <summary>
    ''' Set on focus gain and cleared on focus loss; while the pointer is outside it selects the
    ''' GotFocus look, and without TabStop mouse leave and release clear it too.
    ''' </summary>
    Private _viewFocused As Boolean
    ''' <summary>
    ''' Mirrors the Selectable control style and decides whether mouse release and mouse leave keep
    ''' the focused look.
    ''' </summary>
    Private _tabStop As Boolean
    ''' <summary>
    ''' At most one of _icon and _image holds a value: each setter refuses its value while the other
    ''' one is set.
    ''' </summary>
    Private _icon As Icon
    Private _image As Image
    ''' <summary>
    ''' Consulted only when ImagePosition has both coordinates negative.
    ''' </summary>
    Private _imageAlign As ContentAlignment
    Private _imagePosition As Point
    ''' <summary>
    ''' Distance of an aligned picture from the edge or edges named by the alignment; a centered
    ''' axis ignores it.
    ''' </summary>
    Private _imageMargin As Integer
    ''' <summary>
    ''' Picture size copied from the Image or Icon when it is set; it drives the automatic layout,
    ''' the size the picture is drawn at and the minimum size in OnResize.
    ''' </summary>
    Private _imageHeight As Integer
    Private _imageWidth As Integer
    Private _arrows As e_Arrows
    ''' <summary>
    ''' Off-screen image of the whole button; OnPaint draws into it and then copies it to the
    ''' screen, and RelCon disposes it so the next paint rebuilds it at the current size.
    ''' </summary>
    Private _cachedBitmap As Bitmap
    ''' <summary>
    ''' When False and a bitmap already exists, OnPaint shows the stored bitmap without redrawing,
    ''' so state and property changes stay invisible until Redraw is set True.
    ''' </summary>
    Private _redraw As Boolean

    ' ColorMatrix zum "Entfärben" von Bildern und Icons
    Private _colorMatrix As ColorMatrix = New ColorMatrix(New Single()() { _
        New Single() {0.3, 0.3, 0.3, 0, 0}, _
        New Single() {0.59, 0.59, 0.59, 0, 0}, _
        New Single() {0.11, 0.11, 0.11, 0, 0}, _
        New Single() {0, 0, 0, 1, 0}, _
        New Single() {0.196078435, 0.196078435, 0.196078435, 0, 1}})

#End Region

    ''' <summary>
    ''' Sets every default the DefaultValue attributes below state; the designer writes only values
    ''' that differ from them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _foreColor = Color.Black
        _backColor = Color.FromArgb(128, 127, 131)
        _backColorHover = Color.Orange
        _backColorFocus = Color.FromArgb(151, 168, 255)
        _backColorDisabled = Color.FromArgb(224, 223, 227)
        _textAlign = HorizontalAlignment.Center
        _textImageRelation = Windows.Forms.TextImageRelation.Overlay
        ' Both coordinates negative selects automatic text layout; the image position below uses
        ' the same rule.
        _textPosition = New Point(-1, -1)
        _textShadow = True
        _textShadowColor = Color.White
        _imageAlign = ContentAlignment.MiddleCenter
        _imagePosition = New Point(-1, -1)
        _redraw = True
        _dialogResult = Windows.Forms.DialogResult.None
        _disableView = e_DisableView.GrayedView
        _showFocusRect = True
        _arrows = e_Arrows.None
        ' Linked by default, so all four corners start with the same mask color.
        _maskColorLinked = True
        _maskColorTopLeft = Color.FromArgb(224, 223, 227)
        _maskColorTopRight = _maskColorTopLeft
        _maskColorBottomLeft = _maskColorTopLeft
        _maskColorBottomRight = _maskColorTopLeft
        InitializeComponent()
        ' Assigned through MyBase, so the overloaded Font setter and its Invalidate are bypassed;
        ' the value matches the Font property's DefaultValue.
        MyBase.Font = New Font("Verdana", 9.75!)
    End Sub

#Region "Kernfunktionen"

    ''' <summary>
    ''' Builds or reuses the cached bitmap: it works out the visual state, fills Buff with the
    ''' shades for that state, draws frame, corner pixels, three face bands, side columns and rim
    ''' lines, then picture, caption and arrow, and finally copies the bitmap to the screen. Each
    ''' redraw paints over the previous bitmap contents without clearing them first.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Dim L As Integer
        Dim L2 As Integer
        Dim Cnt As Integer
        Dim Gr As Graphics
        Dim Br As LinearGradientBrush
        Dim Fo As Integer

        Dim X1 As Short
        Dim Rect As Rectangle
        Dim ClrArr() As Color
        Dim Btn As CtlStatus

        Dim Buff() As Color

        Dim Pn As Pen

        'Nur neu zeichnen, wenn gewuenscht oder wenn es noch kein gecachtes Bitmap gibt:
        If Not (_redraw = False AndAlso _cachedBitmap IsNot Nothing) Then

            'Groesse der Zeichenflaeche ermitteln:
            L = Me.Width
            ' L is the width and Fo the height in pixels; every coordinate below is derived from
            ' these two values.
            Fo = Me.Height

            'Zeichenposition fuer Bild und Text:
            Dim ccX As Integer = 0
            Dim ccY As Integer = 0

            ' Only a missing bitmap is created here; OnResize disposes it through RelCon, which
            ' keeps its size in step with the control.
            If _cachedBitmap Is Nothing Then
                'Bitmap anlegen, wenn es noch kein gespeichertes Bitmap gibt:
                _cachedBitmap = New Bitmap(L, Fo)
            End If
            ' Disposed together with the pen at the end of the redraw block.
            Gr = Graphics.FromImage(_cachedBitmap)

            'Zeilenschleifenzaehler initialisieren:
            X1 = 0
            ' Buff holds indices 0 to 14: 1 the outer frame, 0 the corner diagonals, 3 and 6 the
            ' second and second-to-last rows, 4 and 5 the third and third-to-last rows, 7 to 10
            ' the side column gradients, and 11 to 14 the stops of the face gradient.
            ReDim Buff(14)
            ' L2 and intTopLeft split the face into three bands; for Fo = 24 they are 8 and 18,
            ' giving rows 3 to 7, 8 to 18 and 18 to 20.
            L2 = Fo \ 3
            Dim intTopLeft As Integer = (Fo \ 4) * 3

            Cnt = 0

            'Button-Status ermitteln: Statusauswertung vollzieht 3 bedeutende Verfeinerungen:
            'a) Deaktivierungs-Zustand
            'b) Klick-Zustand
            'c) Ueberfahr-Zustand
            Btn = CtlStatus.Disabled
            ' Keeps ClrArr non-empty until the first bcClrArr call replaces it.
            ReDim ClrArr(0)

            'Nur bei aktivem Button den Mausstatus auswerten:
            If Enabled Then
                Select Case _mouseStatus
                    Case CtlMouseStatus.MouseOut
                        ' Focus only shows while the pointer is outside; hover and press take
                        ' priority over it.
                        Btn = CType(IIf(_viewFocused = True, CtlStatus.GotFocus, CtlStatus.Normal), CtlStatus)
                    Case CtlMouseStatus.MouseOver
                        Btn = CtlStatus.MouseOver
                    Case Else
                        Btn = CtlStatus.ClickDown
                End Select
            Else
                If Me._disableView = e_DisableView.NormalView Then Btn = CtlStatus.Normal
            End If

            ' Each case derives its shades from one base color through bcClr, where positive
            ' distances lighten and negative ones darken. For the default back color (128, 127,
            ' 131), distance -16 gives (112, 111, 115), 70 gives (198, 197, 201), and 130 clips
            ' every channel to 255.
            Select Case Btn

                Case CtlStatus.Normal
                    Buff(1) = bcClr(_backColor, -16)
                    Buff(2) = bcClr(_backColor, 70)
                    Buff(3) = bcClr(_backColor, 100)
                    Buff(4) = Buff(2)
                    Buff(5) = Buff(3)
                    Buff(6) = bcClr(_backColor, 82)
                    Buff(7) = Buff(2)
                    Buff(8) = Buff(3)
                    Buff(9) = Buff(2)
                    Buff(10) = Buff(3)
                    Buff(11) = bcClr(_backColor, 130)
                    Buff(12) = bcClr(_backColor, 120)
                    Buff(13) = bcClr(_backColor, 70)
                    Buff(14) = bcClr(_backColor, 50)
                    Buff(0) = bcClr(_backColor, 40)

                ' Hover: with ShowFocusRect the frame and rim shades come from BackColorHover,
                ' otherwise from the Normal set; the face gradient always comes from BackColor.
                Case CtlStatus.MouseOver
                    If _showFocusRect = True Then
                        Buff(1) = bcClr(_backColorHover, -32)
                        Buff(2) = Buff(1)
                        Buff(3) = bcClr(_backColorHover, -16)
                        Buff(4) = _backColorHover
                        Buff(5) = Buff(4)
                        Buff(6) = Buff(3)
                        Buff(7) = Buff(3)
                        Buff(8) = Buff(3)
                        Buff(9) = Buff(4)
                        Buff(10) = Buff(4)
                        Buff(0) = Buff(1)
                    Else
                        Buff(1) = bcClr(_backColor, -16)
                        Buff(2) = bcClr(_backColor, 70)
                        Buff(3) = bcClr(_backColor, 100)
                        Buff(4) = Buff(2)
                        Buff(5) = Buff(3)
                        Buff(6) = bcClr(_backColor, 82)
                        Buff(7) = Buff(2)
                        Buff(8) = Buff(3)
                        Buff(9) = Buff(2)
                        Buff(10) = Buff(3)
                        Buff(0) = bcClr(_backColor, 40)
                    End If

                    'White Hover
                    If _hoverShade = True Then
                        Buff(11) = bcClr(_backColor, 110)
                        Buff(12) = bcClr(_backColor, 100)
                        Buff(13) = bcClr(_backColor, 60)
                        Buff(14) = bcClr(_backColor, 30)
                    Else
                        Buff(11) = bcClr(_backColor, 130)
                        Buff(12) = bcClr(_backColor, 120)
                        Buff(13) = bcClr(_backColor, 70)
                        Buff(14) = bcClr(_backColor, 50)
                    End If

                ' Pressed: the face gradient runs from the darker stops 50 and 70 at the top to
                ' 110 and 120 at the bottom, the reverse of the Normal order.
                Case CtlStatus.ClickDown
                    If _showFocusRect = True Then
                        Buff(1) = bcClr(_backColorFocus, -32)
                        Buff(2) = Buff(1)
                        Buff(3) = bcClr(_backColorFocus, -16)
                        Buff(4) = _backColorFocus
                        Buff(5) = Buff(4)
                        Buff(6) = Buff(3)
                        Buff(7) = Buff(3)
                        Buff(8) = Buff(3)
                        Buff(9) = Buff(4)
                        Buff(10) = Buff(4)
                        Buff(0) = Buff(1)
                    Else
                        Buff(1) = bcClr(_backColor, -16)
                        Buff(2) = bcClr(_backColor, 70)
                        Buff(3) = bcClr(_backColor, 100)
                        Buff(4) = Buff(2)
                        Buff(5) = Buff(3)
                        Buff(6) = bcClr(_backColor, 82)
                        Buff(7) = Buff(2)
                        Buff(8) = Buff(3)
                        Buff(9) = Buff(2)
                        Buff(10) = Buff(3)
                        Buff(0) = bcClr(_backColor, 40)
                    End If
                    Buff(11) = bcClr(_backColor, 50)
                    Buff(12) = bcClr(_backColor, 70)
                    Buff(13) = bcClr(_backColor, 110)
                    Buff(14) = bcClr(_backColor, 120)

                ' Focused with ShowFocusRect: the frame is BackColorFocus darkened by 32 and the
                ' rim rows lightened by 32, around the Normal face gradient.
                Case CtlStatus.GotFocus
                    If _showFocusRect = True Then
                        Buff(1) = bcClr(_backColorFocus, -32)
                        Buff(2) = _backColorFocus
                        Buff(3) = _backColorFocus
                        Buff(4) = bcClr(_backColorFocus, 32)
                        Buff(5) = Buff(4)
                        Buff(6) = _backColorFocus
                        Buff(7) = _backColorFocus
                        Buff(8) = _backColorFocus
                        Buff(9) = Buff(4)
                        Buff(10) = Buff(4)
                        Buff(0) = Buff(2)
                    Else
                        Buff(1) = bcClr(_backColor, -16)
                        Buff(2) = bcClr(_backColor, 70)
                        Buff(3) = bcClr(_backColor, 100)
                        Buff(4) = Buff(2)
                        Buff(5) = Buff(3)
                        Buff(6) = bcClr(_backColor, 82)
                        Buff(7) = Buff(2)
                        Buff(8) = Buff(3)
                        Buff(9) = Buff(2)
                        Buff(10) = Buff(3)
                        Buff(0) = bcClr(_backColor, 40)
                    End If

                    Buff(11) = bcClr(_backColor, 130)
                    Buff(12) = bcClr(_backColor, 120)
                    Buff(13) = bcClr(_backColor, 70)
                    Buff(14) = bcClr(_backColor, 50)

                ' Grayed disabled look: rim rows, side columns and face are all flat
                ' BackColorDisabled inside a frame 32 lighter than BackColor.
                Case CtlStatus.Disabled
                    If _disableView = e_DisableView.GrayedView Then

                        Buff(1) = bcClr(_backColor, 32)
                        Buff(2) = Buff(1)
                        Buff(3) = Buff(1)
                        Buff(4) = _backColorDisabled
                        Buff(5) = Buff(4)
                        Buff(6) = Buff(1)
                        Buff(7) = Buff(1)
                        Buff(8) = Buff(1)
                        Buff(9) = Buff(4)
                        Buff(10) = Buff(4)
                        Buff(11) = Buff(4)
                        Buff(12) = Buff(4)
                        Buff(13) = Buff(4)
                        Buff(14) = Buff(4)

                    Else
                        Buff(1) = bcClr(_backColor, 32)
                        Buff(2) = Buff(1)
                        Buff(3) = Buff(1)
                        Buff(4) = Buff(1)
                        Buff(5) = Buff(4)
                        Buff(6) = Buff(1)
                        Buff(7) = Buff(2)
                        Buff(8) = Buff(3)
                        Buff(9) = Buff(2)
                        Buff(10) = Buff(3)
                        Buff(11) = bcClr(_backColor, 130)
                        Buff(12) = bcClr(_backColor, 120)
                        Buff(13) = bcClr(_backColor, 70)
                        Buff(14) = bcClr(_backColor, 50)

                    End If

                    ' Shared corner diagonal shade for the disabled looks.
                    Buff(0) = bcClr(_backColor, 70)

            End Select

            ' One pen serves every line below; only its Color changes between the drawing steps.
            Pn = New Pen(Buff(1))

            'Rechteck-Umrandung anlegen:
            Gr.DrawRectangle(Pn, 0, 0, L - 1, Fo - 1)
            Gr.DrawLine(Pn, 0, 2, 2, 0)
            Gr.DrawLine(Pn, L - 3, 0, L - 1, 2)
            Gr.DrawLine(Pn, 0, Fo - 3, 2, Fo - 1)
            Gr.DrawLine(Pn, L - 3, Fo - 1, L - 1, Fo - 3)

            'Rand-Effekt-Punkte
            Pn.Color = _maskColorTopLeft
            ' A line from x = -1 to 0 sets just the corner pixel (0, 0); the four outermost corner
            ' pixels take the mask colors instead of the frame color.
            Gr.DrawLine(Pn, -1, 0, 0, 0)

            Pn.Color = _maskColorTopRight
            Gr.DrawLine(Pn, L - 1, 0, L, 0)
            Pn.Color = _maskColorBottomLeft
            Gr.DrawLine(Pn, -1, Fo - 1, 0, Fo - 1)
            Pn.Color = _maskColorBottomRight
            Gr.DrawLine(Pn, L - 1, Fo - 1, L, Fo - 1)

            ' A second set of diagonals, one pixel further in, fills the cut corners with Buff(0).
            Pn.Color = Buff(0)
            Gr.DrawLine(Pn, 0, 1, 1, 0)
            Gr.DrawLine(Pn, L - 2, 0, L - 1, 1)
            Gr.DrawLine(Pn, 0, Fo - 2, 1, Fo - 1)
            Gr.DrawLine(Pn, L - 2, Fo - 1, L - 1, Fo - 2)

            ' Row 1 and row Fo - 2 are the inner top and bottom lines running between the
            ' diagonals.
            Pn.Color = Buff(3)
            Gr.DrawLine(Pn, 2, 1, L - 3, 1)

            Pn.Color = Buff(6)
            Gr.DrawLine(Pn, 2, Fo - 2, L - 3, Fo - 2)

            'Farbverlauffuellung innerhalb der Umrandung:
            Cnt = L2 - 3
            ' Top band: Cnt rows from stop 11 to stop 12, starting at row 3; with Fo below 12, Cnt
            ' falls under 1 and the loop draws nothing.
            bcClrArr(Buff(11), Buff(12), CShort(Cnt), ClrArr)

            For X1 = 0 To CShort(Cnt - 1)
                Pn.Color = ClrArr(X1)
                Gr.DrawLine(Pn, 3, X1 + 3, L - 4, X1 + 3)
            Next X1

            ' Bottom band: rows intTopLeft to Fo - 4 from stop 13 to 14; Cnt is then reread as
            ' UBound so the loop follows the array bcClrArr actually returned.
            Cnt = Fo - intTopLeft - 3
            bcClrArr(Buff(13), Buff(14), CShort(Cnt), ClrArr)
            Cnt = UBound(ClrArr)

            For X1 = 0 To CShort(Cnt)
                Pn.Color = ClrArr(X1)
                Gr.DrawLine(Pn, 3, X1 + intTopLeft, L - 4, X1 + intTopLeft)
            Next X1

            ' Middle band, drawn last: rows L2 through intTopLeft inclusive, so its final row
            ' overwrites the first row of the bottom band.
            Cnt = intTopLeft - L2 + 1
            bcClrArr(Buff(12), Buff(13), CShort(Cnt), ClrArr)
            Cnt = UBound(ClrArr)

            For X1 = 0 To CShort(Cnt)
                Pn.Color = ClrArr(X1)
                Gr.DrawLine(Pn, 3, X1 + L2, L - 4, X1 + L2)
            Next X1


            'Den Gradienten verfeinern:
            Rect = New Rectangle(1, 2, 1, Fo - 4)
            ' One-pixel-wide vertical gradients on columns 1 and L - 2 (Buff 7 to 8) and on
            ' columns 2 and L - 3 (Buff 9 to 10), each from row 2 over Fo - 4 rows; every brush is
            ' disposed right after use.
            Br = New LinearGradientBrush(Rect, Buff(7), Buff(8), LinearGradientMode.Vertical)
            Gr.FillRectangle(Br, Rect)
            Br.Dispose()

            Rect = New Rectangle(L - 2, 2, 1, Fo - 4)
            Br = New LinearGradientBrush(Rect, Buff(7), Buff(8), LinearGradientMode.Vertical)
            Gr.FillRectangle(Br, Rect)
            Br.Dispose()

            Rect = New Rectangle(2, 2, 1, Fo - 4)
            Br = New LinearGradientBrush(Rect, Buff(9), Buff(10), LinearGradientMode.Vertical)
            Gr.FillRectangle(Br, Rect)
            Br.Dispose()

            Rect = New Rectangle(L - 3, 2, 1, Fo - 4)
            Br = New LinearGradientBrush(Rect, Buff(9), Buff(10), LinearGradientMode.Vertical)
            Gr.FillRectangle(Br, Rect)
            Br.Dispose()

            ' Pressed: row 2 takes the darker Buff(3) instead of Buff(4); row Fo - 3 uses Buff(5)
            ' in both cases.
            If Btn = CtlStatus.ClickDown Then
                Pn.Color = Buff(3)
                Gr.DrawLine(Pn, 3, 2, L - 3, 2)

                Pn.Color = Buff(5)
                Gr.DrawLine(Pn, 3, Fo - 3, L - 3, Fo - 3)
            Else
                Pn.Color = Buff(4)
                Gr.DrawLine(Pn, 3, 2, L - 3, 2)

                Pn.Color = Buff(5)
                Gr.DrawLine(Pn, 3, Fo - 3, L - 3, Fo - 3)

            End If

            ' Stays at zero position and size when there is no picture; the image-relative text
            ' layouts read it as it is.
            Dim rcImgPos As New Rectangle()

            'Bild oder Icon zeichnen:
            If _image IsNot Nothing Or _icon IsNot Nothing Then

                ' Automatic placement only when both coordinates are negative; one negative
                ' coordinate alone still counts as an explicit position.
                If _imagePosition.X < 0 And _imagePosition.Y < 0 Then

                    'Bild Hoehe, Position ermitteln:
                    Select Case _imageAlign

                        ' Centered axes use CInt of a halved difference, which rounds halves to
                        ' even: width 100 with a 15-pixel picture gives 42.5 and so 42.
                        Case ContentAlignment.MiddleLeft
                            ccX = _imageMargin
                            ccY = CInt((Fo - _imageHeight) / 2)

                        Case ContentAlignment.MiddleCenter
                            ccX = CInt((L - _imageWidth) / 2)
                            ccY = CInt((Fo - _imageHeight) / 2)

                        Case ContentAlignment.MiddleRight
                            ccX = L - _imageMargin - _imageWidth
                            ccY = CInt((Fo - _imageHeight) / 2)

                        Case ContentAlignment.BottomLeft
                            ccX = _imageMargin
                            ccY = Fo - _imageHeight - _imageMargin

                        Case ContentAlignment.BottomCenter
                            ccX = CInt((L - _imageWidth) / 2)
                            ccY = Fo - _imageHeight - _imageMargin

                        Case ContentAlignment.BottomRight
                            ccX = L - _imageMargin - _imageWidth
                            ccY = Fo - _imageHeight - _imageMargin

                        Case ContentAlignment.TopLeft
                            ccX = _imageMargin
                            ccY = _imageMargin


                        Case ContentAlignment.TopCenter
                            ccX = CInt((L - _imageWidth) / 2)
                            ccY = _imageMargin

                        ' Else covers TopRight, the only alignment not listed above.
                        Case Else 'ContentAlignment.TopRight
                            ccX = L - _imageMargin - _imageWidth
                            ccY = _imageMargin

                    End Select

                    'No Idea why
                    ccY = ccY + 1
                    ' Net vertical shift after the +1 above: none when Fo Mod 4 is 0 or 3, one
                    ' pixel down when it is 1 or 2. For Fo = 24 and a centered 16-pixel picture,
                    ' ccY goes 4, 5, 4.
                    Select Case Fo Mod 4

                        Case 0
                            ccY = ccY - 1

                        Case 1, 2
                            ' Do nothing

                        Case 3
                            ccY = ccY - 1

                    End Select

                Else
                    ' An explicit position is used as is, with no centering or parity correction.
                    ccX = _imagePosition.X
                    ccY = _imagePosition.Y
                End If

                ' The picture is drawn scaled into this rectangle, at the size stored when Image
                ' or Icon was set.
                rcImgPos.X = ccX
                rcImgPos.Y = ccY
                rcImgPos.Height = _imageHeight
                rcImgPos.Width = _imageWidth

                If _image IsNot Nothing Then

                    'Bild-Zeichnen-Methode
                    If Btn = CtlStatus.Disabled Then
                        ' Disabled pictures go through _colorMatrix, which sets each color channel
                        ' to the same weighted sum of the source channels plus a fixed offset,
                        ' giving a lightened gray picture; alpha passes through unchanged.
                        Dim attributes As ImageAttributes = New ImageAttributes()
                        attributes.SetColorMatrix(_colorMatrix)
                        Gr.DrawImage(_image, rcImgPos, 0, 0, _imageWidth, _imageHeight, GraphicsUnit.Pixel, attributes)
                        attributes.Dispose()
                    Else
                        Gr.DrawImage(_image, rcImgPos)
                    End If

                ElseIf _icon IsNot Nothing Then

                    'Ikonen-Zeichnen-Methode
                    If Btn = CtlStatus.Disabled Then
                        Dim attributes As ImageAttributes = New ImageAttributes()
                        attributes.SetColorMatrix(_colorMatrix)
                        ' The icon is turned into a bitmap because this DrawImage overload takes
                        ' an Image; the temporary bitmap is disposed right after drawing.
                        Dim icoBmp As Bitmap = _icon.ToBitmap
                        Gr.DrawImage(icoBmp, rcImgPos, 0, 0, _imageWidth, _imageHeight, GraphicsUnit.Pixel, attributes)
                        icoBmp.Dispose()
                        attributes.Dispose()
                    Else
                        ' An enabled icon is drawn scaled into rcImgPos without any color change.
                        Gr.DrawIcon(_icon, rcImgPos)
                    End If

                End If

            End If

            ' Caption, shadow and all text layout are skipped for an empty caption.
            If Me._text.Length > 0 Then
                Dim lbT As Integer ' Label Width
                Dim lbH As Integer ' Label Height
                Dim Mg As Integer 'Label Margin

                ' Measured width and height are rounded to whole pixels; MeasureString runs once
                ' per dimension.
                lbT = CInt(Math.Round(Gr.MeasureString(_text, Font).Width, 0))
                lbH = CInt(Math.Round(Gr.MeasureString(_text, Font).Height, 0))

                ' The margin only counts for an Image; with an Icon alone Mg stays 0 while
                ' _imageWidth still counts.
                Mg = CInt(IIf(_image Is Nothing, 0, _imageMargin))

                Dim lbT2 As Integer = lbT

                ' Limits the width used for positioning to the room beside the picture minus six
                ' pixels; for L = 100 without a picture a 60-pixel caption stays 60 and a
                ' 120-pixel one counts as 94. The drawn string itself is not cut.
                If lbT > L - Mg - _imageWidth - 6 Then lbT = L - Mg - _imageWidth - 6

                ' Automatic layout only when both TextPosition coordinates are negative.
                If _textPosition.X < 0 And _textPosition.Y < 0 Then

                    'Position der Beschriftung ohne Bild ermitteln:
                    If Me._image Is Nothing Or (_image IsNot Nothing And _textImageRelation = Windows.Forms.TextImageRelation.Overlay) Then

                        Select Case _textAlign
                            Case HorizontalAlignment.Center
                                ' Centered text uses the unclamped width, so a long caption
                                ' overhangs both sides evenly. For L = 100 and a 60-pixel caption,
                                ' ccX = (100 - 60) / 2 + 2 = 22.
                                lbT = lbT2
                                ccX = CInt((L - lbT) / 2 + 2)
                                ccY = CInt((Fo - lbH) / 2)

                            Case HorizontalAlignment.Left
                                ccX = _lblImageMargin
                                ccY = CInt((Fo - lbH) / 2)

                            Case Else
                                ccX = L - _lblImageMargin - lbT
                                ccY = CInt((Fo - lbH) / 2)

                        End Select

                        ' Parity fix-ups: one pixel down when the free height is odd, then one up
                        ' for Fo Mod 4 = 0 and one down for 2, which the step after this layout
                        ' takes back. For Fo = 24 and a caption 16 high, ccY goes 4, 4, 3.
                        If (Fo - Int(lbH)) Mod 2 <> 0 Then ccY += 1

                        Select Case Fo Mod 4
                            Case 0
                                ccY -= 1
                            Case 2
                                ccY += 1
                            Case 1
                        End Select


                    Else
                        ' Image-relative layouts place the caption next to rcImgPos, the picture
                        ' rectangle computed above, separated by _lblImageMargin.
                        Select Case _textImageRelation

                            ' Caption below the picture, aligned horizontally across the whole
                            ' button width.
                            Case Windows.Forms.TextImageRelation.ImageAboveText
                                Select Case _textAlign
                                    Case HorizontalAlignment.Center
                                        ccX = CInt((L - lbT) / 2 + 1)
                                        ccY = rcImgPos.Y + _imageHeight + _lblImageMargin

                                    Case HorizontalAlignment.Left
                                        ccX = _lblImageMargin
                                        ccY = rcImgPos.Y + _imageHeight + _lblImageMargin

                                    Case Else
                                        ccX = L - _lblImageMargin - lbT
                                        ccY = rcImgPos.Y + _imageHeight + _lblImageMargin
                                End Select

                            ' Caption right of the picture and vertically centered on it; with a
                            ' right-aligned picture the text starts just after it whatever
                            ' TextAlign says, otherwise TextAlign places it in the space between
                            ' the picture's right edge and the button's.
                            Case Windows.Forms.TextImageRelation.ImageBeforeText
                                Dim PicX As Integer
                                PicX = rcImgPos.X + rcImgPos.Width
                                ccY = CInt(rcImgPos.Y + rcImgPos.Height / 2 - lbH / 2)
                                Select Case _imageAlign

                                    Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                                        ccX = PicX + _lblImageMargin

                                    Case Else
                                        Select Case _textAlign
                                            Case HorizontalAlignment.Center
                                                ccX = CInt(PicX + (L - PicX - lbT) / 2 + 1)

                                            Case HorizontalAlignment.Left
                                                ccX = PicX + _lblImageMargin

                                            Case Else
                                                ccX = L - _lblImageMargin - lbT
                                        End Select

                                End Select

                            ' Caption above the picture; its bottom ends _lblImageMargin above the
                            ' picture's top.
                            Case Windows.Forms.TextImageRelation.TextAboveImage
                                Dim TxtH As Integer
                                TxtH = _imageMargin + _imageHeight

                                Select Case _textAlign

                                    Case HorizontalAlignment.Center
                                        ccX = CInt((L - lbT) / 2 + 1)
                                        ccY = rcImgPos.Y - _lblImageMargin - lbH

                                    Case HorizontalAlignment.Left
                                        ccX = _lblImageMargin
                                        ccY = rcImgPos.Y - _lblImageMargin - lbH

                                    Case Else
                                        ccX = L - _lblImageMargin - lbT
                                        ccY = rcImgPos.Y - _lblImageMargin - lbH
                                End Select

                            ' Caption left of the picture, vertically centered on it; centered and
                            ' right alignment take the picture width plus _imageMargin off the
                            ' available width.
                            Case Else 'Windows.Forms.TextImageRelation.TextBeforeImage
                                Dim TxtX As Integer
                                TxtX = _imageMargin + _imageWidth

                                Select Case _textAlign
                                    Case HorizontalAlignment.Center
                                        ccX = CInt((L - TxtX - lbT) / 2 + 1)
                                        ccY = CInt(rcImgPos.Y + rcImgPos.Height / 2 - lbH / 2)

                                    Case HorizontalAlignment.Left
                                        ccX = _lblImageMargin
                                        ccY = CInt(rcImgPos.Y + rcImgPos.Height / 2 - lbH / 2)

                                    Case Else
                                        ccX = L - TxtX - _lblImageMargin - lbT
                                        ccY = CInt(rcImgPos.Y + rcImgPos.Height / 2 - lbH / 2)
                                End Select
                        End Select
                    End If

                    ' Applies to every automatic layout, so for Fo Mod 4 = 2 it cancels the extra
                    ' pixel the overlay branch added.
                    If (Fo Mod 4) = 2 Then ccY = ccY - 1
                Else
                    ' An explicit TextPosition is used unchanged.
                    ccX = _textPosition.X
                    ccY = _textPosition.Y
                End If

                'Text Zeichnen-Methode
                Gr.SmoothingMode = SmoothingMode.HighQuality

                ' Disabled text has no shadow and is drawn 64 darker than BackColorDisabled: the
                ' default (224, 223, 227) becomes (160, 159, 163).
                If Btn = CtlStatus.Disabled Then
                    Using TxtBr As New SolidBrush(bcClr(_backColorDisabled, -64))
                        Gr.DrawString(Me._text, Font, TxtBr, ccX, ccY)
                    End Using
                Else
                    ' The shadow is the same string drawn one pixel right and down first, so the
                    ' foreground caption lands on top of it.
                    If _textShadow = True Then
                        Using ShBr As New SolidBrush(_textShadowColor)
                            Gr.DrawString(Me._text, Font, ShBr, ccX + 1, ccY + 1)
                        End Using
                    End If
                    Using TxtBr As New SolidBrush(Me._foreColor)
                        Gr.DrawString(_text, Font, TxtBr, ccX, ccY)
                    End Using
                End If

            End If

            'Pfeil zeichnen
            If Me._arrows > 0 Then

                ' Four nested chevrons, each one pixel further along from the tip, are drawn from
                ' the tip to both ends of a base line W = 15 pixels long, which gives the arrow a
                ' stroke about four pixels thick.
                Dim sc As Integer     'Anzahl der zusaetzlichen Linien
                Dim W As Integer     'Breite des Pfeils
                Dim aY As Integer     'Halbe Pfeilbreite
                Dim X3 As Integer
                Dim X4 As Integer
                Dim X5 As Integer
                Dim Y3 As Integer
                Dim Y4 As Integer
                Dim Y5 As Integer

                ' The loops run X1 from 0 to sc, four passes.
                sc = 3

                W = 15

                X3 = 0
                X4 = 0
                X5 = 0
                Y3 = 0
                Y4 = 0
                Y5 = 0
                aY = 0

                'Pen-Farbe einstellen:
                If Btn = CtlStatus.Disabled Then
                    ' Same disabled color as the caption, so arrow and text match.
                    Pn.Color = bcClr(_backColorDisabled, -64)
                Else
                    Pn.Color = _foreColor
                End If

                ' Smooths the slanted chevron lines; the arrow is drawn after the caption and over
                ' it.
                Gr.SmoothingMode = SmoothingMode.AntiAlias

                Select Case _arrows
                    ' Left and Right: tip at X3, base at X4 seven pixels away. For L = 100 and Fo
                    ' = 24, X3 = 46 and Left gives X4 = 53; Right mirrors to X3 = 53 and X4 = 46.
                    ' The base runs from Y4 = 5 to Y5 = 19 around Y3 = 12.
                    Case e_Arrows.Left, e_Arrows.Right

                        aY = (W + 1) \ 2
                        X3 = (L - aY) \ 2

                        'Ermitteln, ob Links oder Rechts
                        If _arrows = e_Arrows.Left Then
                            X4 = X3 + aY - 1
                        Else
                            X3 = L - X3 - 1
                            X4 = X3 - aY + 1
                        End If

                        X5 = X4

                        Y3 = Fo \ 2

                        ' A pressed button moves the arrow down one pixel.
                        If Btn = CtlStatus.ClickDown = True Then Y3 = Y3 + 1

                        Y4 = CInt(Y3 - (W - 1) / 2)
                        Y5 = Y4 + W - 1

                    ' Up and Down: tip on row Y3, base on row Y4 seven rows away, spanning X4 to
                    ' X5 around the horizontal center. For L = 100 and Fo = 24, Up has tip 8 and
                    ' base 15, Down has tip 15 and base 8, both with X4 = 43 and X5 = 57; pressing
                    ' adds one to both rows.
                    Case Else  'Up, Down

                        aY = (W + 1) \ 2
                        Y3 = (Fo - aY) \ 2

                        'Parameter ermitteln:
                        If _arrows = e_Arrows.Up = True Then
                            'Hoehe und Waagerechte Position ermitteln:
                            If Btn = CtlStatus.ClickDown = True Then Y3 = Y3 + 1
                            Y4 = Y3 + aY - 1
                        Else
                            Y3 = CInt(Fo - Y3 - 1 + IIf(Btn = CtlStatus.ClickDown = True, 1, 0))
                            Y4 = Y3 - aY + 1
                        End If

                        Y5 = Y4

                        X3 = Int(L \ 2)
                        X4 = CInt(X3 - (W - 1) / 2)
                        X5 = X4 + W - 1
                End Select


                'Pfeil zeichnen:
                Select Case _arrows

                    Case e_Arrows.Left

                        ' Each pass moves the tip one pixel toward the base and pulls both base
                        ' ends one pixel inward, so the four strokes nest.
                        For X1 = 0 To CShort(sc)
                            'Von der Pfeilspitze aus die Schenkel zur Grundlinie zeichnen:
                            Gr.DrawLine(Pn, X3 + X1, Y3, X4, Y4 + X1)
                            Gr.DrawLine(Pn, X3 + X1, Y3, X5, Y5 - X1)
                        Next X1

                    Case e_Arrows.Right

                        ' Mirror of Left: the tip moves leftward toward the base.
                        For X1 = 0 To CShort(sc)
                            Gr.DrawLine(Pn, X3 - X1, Y3, X4, Y4 + X1)
                            Gr.DrawLine(Pn, X3 - X1, Y3, X5, Y5 - X1)
                        Next X1

                    Case e_Arrows.Up
                        ' The tip moves down toward the base row while both base ends move inward.
                        For X1 = 0 To CShort(sc)
                            Gr.DrawLine(Pn, X3, Y3 + X1, X4 + X1, Y4)
                            Gr.DrawLine(Pn, X3, Y3 + X1, X5 - X1, Y5)
                        Next X1

                    Case Else 'Down
                        ' The tip moves up toward the base row while both base ends move inward.
                        For X1 = 0 To CShort(sc)
                            Gr.DrawLine(Pn, X3, Y3 - X1, X4 + X1, Y4)
                            Gr.DrawLine(Pn, X3, Y3 - X1, X5 - X1, Y5)
                        Next X1
                End Select
            End If

            'Graphics freigeben
            Pn.Dispose()
            Gr.Dispose()

        End If

        'Bitmap ausgeben:
        e.Graphics.DrawImageUnscaled(_cachedBitmap, 0, 0)
    End Sub

    ''' <summary>
    ''' Left empty so the base background is never painted; OnPaint covers the control with the
    ''' cached bitmap, which was created at the control's size.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(pevent As PaintEventArgs)
        'Form-HintergrundZeichenfunktion uebergehen, sonst bleibt eine komische Flaeche stehen
    End Sub

    ''' <summary>
    ''' Enabled decides between the Disabled state and the mouse states in OnPaint, so a change
    ''' needs a repaint; the cached bitmap is kept and drawn over.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)

        'Neu zeichnen:
        Invalidate()

        MyBase.OnEnabledChanged(e)

    End Sub

    ''' <summary>
    ''' Minimum size is 18 by 18 without an Image, otherwise the Image size plus 6 each way; an Icon
    ''' alone falls under the 18-pixel rule. Changing Height or Width here raises another resize,
    ''' which then finds the size valid.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        'Mindestgroesse einhalten:
        If _image Is Nothing Then

            If Me.Height < 18 Then Me.Height = 18
            If Me.Width < 18 Then Me.Width = 18

        Else
            If Me.Height < _imageHeight + 6 Then Me.Height = _imageHeight + 6
            If Me.Width < _imageWidth + 6 Then Me.Width = _imageWidth + 6
        End If

        'Gecachtes Bitmap verwerfen und neu zeichnen:
        RelCon(True)

        MyBase.OnResize(e)
    End Sub

    ''' <summary>
    ''' Copies the base Text into _text, the field OnPaint reads, so text set through the base
    ''' property or the designer gets painted.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        _text = MyBase.Text
        Invalidate()

        MyBase.OnTextChanged(e)

    End Sub

    ''' <summary>
    ''' Repaints only on an actual change to MouseOver, so repeated enter notifications cost
    ''' nothing.
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)

        If _mouseStatus <> CtlMouseStatus.MouseOver Then
            _mouseStatus = CtlMouseStatus.MouseOver

            'BtnImg invalidieren (neu Zeichnen)
            Invalidate()
        End If

        MyBase.OnMouseEnter(e)
    End Sub

    ''' <summary>
    ''' Always returns to MouseOut, even while a button is held; without TabStop the focus look is
    ''' dropped as well.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)

        'Focusstatus entfernen, wenn kein TabStop
        If _tabStop = False Then _viewFocused = False

        'Buttonstatus setzen
        _mouseStatus = CtlMouseStatus.MouseOut

        'BtnImg invalidieren (neu zeichnen)
        Invalidate()

        MyBase.OnMouseLeave(e)

    End Sub

    ''' <summary>
    ''' Any mouse button selects the pressed look, though only a left-button release raises Click.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

        'Mousedown macht Druckknopf automatisch ueber der ClickDown-Bedingung:
        _mouseStatus = CtlMouseStatus.MouseClick

        'BtnImg invalidieren (neu zeichnen)
        Invalidate()

        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Release returns to hover with TabStop and to the plain look without it, clearing the focus
    ''' look too. RaiseClick runs before Click so the form's DialogResult is already set when
    ''' handlers run.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)

        'MouseUp hebt den Druckknopf gleichzeitig wieder heraus:
        If _tabStop = False Then
            _viewFocused = False
            _mouseStatus = CtlMouseStatus.MouseOut
        Else
            _mouseStatus = CtlMouseStatus.MouseOver
        End If

        'BtnImg invalidieren(neu zeichnen)
        Invalidate()

        'Button-Klick-Ereignis senden:
        If e.Button = MouseButtons.Left AndAlso Me.ClientRectangle.Contains(e.Location) Then
            RaiseClick()
            ' Click is raised only on a left-button release over the control.
            ' Handlers get Nothing for sender and e.
            RaiseEvent Click(Nothing, Nothing)
        End If
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Focus only changes the look while the pointer is outside; hover and press override it in
    ''' OnPaint.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        'Focusstatus setzen:
        _viewFocused = True

        'BtnImg invalidieren(neu zeichnen)
        Invalidate()

        MyBase.OnGotFocus(e)
    End Sub

    ''' <summary>
    ''' Losing focus also resets the mouse state, so a press interrupted by a focus change does not
    ''' leave the button drawn pressed.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        _viewFocused = False
        _mouseStatus = CtlMouseStatus.MouseOut

        'BtnImg invalidieren(neu zeichnen)
        Invalidate()

        MyBase.OnLostFocus(e)
    End Sub

    ''' <summary>
    ''' Enter arrives in KeyPress as a carriage return character.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)

        'Enter- bzw. Return-Bedingung
        'e.KeyChar: Tastendrueck-Ereignis (Windows VBA: KeyAscii)
        If e.KeyChar = ControlChars.Cr Then
            'Button-Klick-Ereignis ausloesen:
            RaiseClick()
            ' Only Enter raises Click; the space key does not. The control has to hold focus for
            ' this.
            RaiseEvent Click(Nothing, Nothing)
        End If

        MyBase.OnKeyPress(e)
    End Sub

    Private Sub BtnEx_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If _tabStop = True Then
            'Controlfocus aktivieren:
            Me.Select()
        Else
            'Focusflag zuruecksetzen:
            _viewFocused = False
        End If

        'Mausstatus zuruecksetzen:
        _mouseStatus = CtlMouseStatus.MouseOut

        'BtnImg invalidieren (neu zeichnen)
        Invalidate()

    End Sub

    Private Sub BtnEx_MouseUp(ByVal sender As Object, ByVal e As EventArgs)

        'Mausstatus zuruecksetzen:
        _mouseStatus = CtlMouseStatus.MouseOut

        'BtnImg invalidieren (neu zeichnen)
        Invalidate()

    End Sub

#End Region

#Region "Verfeinernde Subfunktionen"

    ''' <summary>
    ''' Shifts all three color channels by the same Distance and clamps each to 0 to 255; the result
    ''' is opaque because the OLE color form carries no alpha. Example: (128, 127, 131) with -16
    ''' gives (112, 111, 115), with 130 gives white. If any step raises an error, the handler
    ''' returns the function's current value, the default Color before assignment.
    ''' </summary>
    Private Function bcClr(ByVal InClr As System.Drawing.Color, ByVal Distance As Integer) As System.Drawing.Color

        On Error GoTo RGBTOL

        Dim g_Argb As Integer
        Dim BRec_Blue As Integer
        Dim BRec_Green As Integer
        Dim BRec_Red As Integer
        Dim lBlue As Integer
        Dim lGreen As Integer
        Dim lRed As Integer

        'Ursprungsfarbenkanaele (BGR -> RGB) ermitteln:
        g_Argb = ColorTranslator.ToOle(InClr)
        ' ToOle packs three channels into the low three bytes; these lines take bytes 0, 1 and 2,
        ' and RGB below writes its first, second and third argument back to bytes 0, 1 and 2, so
        ' every channel keeps its position.
        BRec_Blue = (g_Argb And 255)
        BRec_Green = (g_Argb And 65280) \ 256
        BRec_Red = (g_Argb And 16711680) \ 65536
        'Und Veraenderung: Die Originalfarbwerte plus(+) die gewuenschte Differenz...
        lBlue = Distance + BRec_Blue
        lGreen = Distance + BRec_Green
        lRed = Distance + BRec_Red
        'Und Grenzen:
        If lBlue > 255 Then
            lBlue = 255
        End If
        If lBlue < 0 Then
            lBlue = 0
        End If
        If lGreen > 255 Then
            lGreen = 255
        End If
        If lGreen < 0 Then
            lGreen = 0
        End If
        If lRed > 255 Then
            lRed = 255
        End If
        If lRed < 0 Then
            lRed = 0
        End If

        bcClr = ColorTranslator.FromOle(RGB(lBlue, lGreen, lRed))

        Return bcClr
RGBTOL:
        Return bcClr

    End Function

    ''' <summary>
    ''' Fills RGBScale with Swps colors stepping linearly from InClr to OutClr, both ends included.
    ''' Swps below 1 returns at once and leaves the caller's array as it was; Swps = 1 gives just
    ''' InClr. Example: a channel going from 255 to 198 in 4 steps moves by -19 each step: 255, 236,
    ''' 217, 198.
    ''' </summary>
    Private Sub bcClrArr(ByVal InClr As System.Drawing.Color, ByVal OutClr As System.Drawing.Color, ByVal Swps As Short, ByRef RGBScale() As Color)

        Dim Tmp As Integer
        Dim q_Argb1 As Integer
        Dim q_Argb2 As Integer
        Dim BVisib2_Blue As Short
        Dim BVisib2_Green As Short
        Dim BVisib2_Red As Short
        Dim BVisib_Blue As Short
        Dim BVisib_Green As Short
        Dim BVisib_Red As Short
        Dim Sw_Blue As Single
        Dim Sw_Green As Single
        Dim Sw_Red As Single

        ' The OLE form holds three channels in bytes 0 to 2; they are read out and written back in
        ' the same byte order.
        q_Argb1 = ColorTranslator.ToOle(InClr)
        q_Argb2 = ColorTranslator.ToOle(OutClr)

        'Null Swaps:
        If Swps < 1 Then Exit Sub
        'Ein Swap:
        If Swps = 1 Then
            ReDim RGBScale(0)
            RGBScale(0) = InClr
            Exit Sub
        End If

        'Ursprungsfarbenkanaele (BGR -> RGB) ermitteln:
        Tmp = q_Argb1 And 255
        BVisib_Blue = CShort(Tmp And 255)
        ' Dividing by 256 or 65536 and masking with 255 takes the second and third byte.
        Tmp = CInt(Int(q_Argb1 / 256))
        BVisib_Green = CShort(Tmp And 255)
        Tmp = CInt(Int(q_Argb1 / 65536))
        BVisib_Red = CShort(Tmp And 255)
        'Zielfarbenkanaele ermitteln:
        Tmp = q_Argb2 And 255
        BVisib2_Blue = CShort(Tmp And 255)
        Tmp = CInt(Int(q_Argb2 / 256))
        BVisib2_Green = CShort(Tmp And 255)
        Tmp = CInt(Int(q_Argb2 / 65536))
        BVisib2_Red = CShort(Tmp And 255)

        'Differenz-Singles fuer Farbanstiege bilden (SWP - 1):
        Sw_Blue = CSng(Math.Abs(BVisib_Blue - BVisib2_Blue) / (Swps - 1))
        Sw_Green = CSng(Math.Abs(BVisib_Green - BVisib2_Green) / (Swps - 1))
        Sw_Red = CSng(Math.Abs(BVisib_Red - BVisib2_Red) / (Swps - 1))

        'Anstiege rauf oder runter?
        If BVisib2_Blue < BVisib_Blue Then Sw_Blue = -Sw_Blue
        If BVisib2_Green < BVisib_Green Then Sw_Green = -Sw_Green
        If BVisib2_Red < BVisib_Red Then Sw_Red = -Sw_Red

        'Farbskala zwischen Anfangs- und Zielfarbe bilden:
        ReDim RGBScale(Swps - 1)

        ' CShort rounds each interpolated channel to a whole value; the last entry equals the
        ' target up to Single rounding.
        For Tmp = 0 To Swps - 1

            BVisib2_Blue = CShort(BVisib_Blue + (Sw_Blue * Tmp))
            BVisib2_Green = CShort(BVisib_Green + (Sw_Green * Tmp))
            BVisib2_Red = CShort(BVisib_Red + (Sw_Red * Tmp))

            RGBScale(Tmp) = ColorTranslator.FromOle(RGB(CInt(BVisib2_Blue), CInt(BVisib2_Green), CInt(BVisib2_Red)))
        Next Tmp

    End Sub

    ''' <summary>
    ''' Disposes and drops the cached bitmap so the next OnPaint creates one at the current size;
    ''' with RedrawCtl True that paint is requested at once.
    ''' </summary>
    Private Sub RelCon(Optional ByVal RedrawCtl As Boolean = True)

        'Hintergrundbild-Ressource entfernen:
        If _cachedBitmap IsNot Nothing Then
            _cachedBitmap.Dispose()
            _cachedBitmap = Nothing
        End If

        'Soll der Button neu gezeichnet werden?
        If RedrawCtl = True Then
            Invalidate()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Lets calling code trigger the button as if clicked: the owning form gets DialogResult first,
    ''' then Click fires with this button as sender, unlike the mouse and key paths, which pass
    ''' Nothing.
    ''' </summary>
    Public Sub RaiseEventClick()
        'Kapselt den Click-Event:

        'DialogResult zuerst setzen:
        RaiseClick()

        'Click-Event ausloesen:
        RaiseEvent Click(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' With a DialogResult other than None, copies it to the form FindForm returns; Windows Forms
    ''' closes a modally shown form once its DialogResult is set. On Error Resume Next swallows the
    ''' error raised when the button sits on no form and FindForm returns Nothing.
    ''' </summary>
    Private Sub RaiseClick()
        'Das DialogResult des Fensters sollte noch vor dem Klickereignis gesetzt werden. Deshalb kapseln:

        On Error Resume Next

        If _dialogResult <> Windows.Forms.DialogResult.None Then

            'Zum Form wechseln:
            Dim Frm As Windows.Forms.Form = FindForm()

            Frm.DialogResult = _dialogResult

        End If

        On Error GoTo 0

    End Sub

End Class

Partial Public Class BtnEx

#Region "Farben"

    'Einfaerbung der Farben
    <DefaultValue(GetType(Color), "Black"), Category("Appearance")> _
    Public Overrides Property ForeColor() As Color
        Get
            ' Reads and writes _foreColor only; the base control's ForeColor stays untouched, and
            ' OnPaint uses the field for caption and arrow.
            Return (Me._foreColor)
        End Get
        Set(ByVal value As Color)
            Me._foreColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' BackColor lives only in _backColor, the value OnPaint shades its palettes from; the
    ''' DefaultValue string matches the constructor's (128, 127, 131).
    ''' </summary>
    <DefaultValue(GetType(Color), "128, 127, 131"), Category("Appearance")> _
    Public Overrides Property BackColor() As Color
        Get
            Return (Me._backColor)
        End Get
        Set(ByVal value As Color)
            ' Invalidate paints into the existing bitmap; with Redraw False that bitmap is not
            ' redrawn, so the change stays hidden until Redraw returns to True.
            Me._backColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Shown only while the pointer hovers and ShowFocusRect is True.
    ''' </summary>
    <Category("Appearance"), DefaultValue(GetType(Color), "Orange")> _
    Public Property BackColorHover() As Color
        Get
            Return (Me._backColorHover)
        End Get
        Set(ByVal value As Color)
            Me._backColorHover = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Frame color for both the focused and the pressed look, again only with ShowFocusRect True.
    ''' </summary>
    <Category("Appearance"), DefaultValue(GetType(Color), "151, 168, 255")> _
    Public Property BackColorFocus() As Color
        Get
            Return (Me._backColorFocus)
        End Get
        Set(ByVal value As Color)
            Me._backColorFocus = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Face color of a grayed disabled button; darkened by 64 it also colors disabled text and
    ''' arrows.
    ''' </summary>
    <DefaultValue(GetType(Color), "224, 223, 227"), Category("Appearance")> _
    Public Property BackColorDisabled() As Color
        Get
            Return (Me._backColorDisabled)
        End Get
        Set(ByVal value As Color)
            Me._backColorDisabled = value
            Invalidate()
        End Set
    End Property

#End Region

#Region "TEXT"
    ''' <summary>
    ''' Horizontal placement for automatic text layout; ignored unless both TextPosition coordinates
    ''' are negative.
    ''' </summary>
    <Category("Appearance"), DefaultValue(GetType(HorizontalAlignment), "Center")> _
    Public Property TextAlign() As HorizontalAlignment
        Get
            Return (Me._textAlign)
        End Get
        Set(ByVal value As HorizontalAlignment)
            Me._textAlign = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Values other than Overlay take effect only while an Image is set.
    ''' </summary>
    <Category("Appearance"), DefaultValue(GetType(Windows.Forms.TextImageRelation), "Overlay")> _
    Public Property TextImageRelation() As TextImageRelation
        Get
            Return (Me._textImageRelation)
        End Get
        Set(ByVal value As TextImageRelation)
            Me._textImageRelation = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The default (-1, -1) means automatic layout.
    ''' </summary>
    <DefaultValue(GetType(Point), "-1, -1"), Category("Appearance")> _
    Public Property TextPosition() As Point
        Get
            Return (Me._textPosition)
        End Get
        Set(ByVal value As Point)
            Me._textPosition = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The shadow is drawn only in the enabled states.
    ''' </summary>
    <DefaultValue((True)), Category("Appearance")> _
    Public Property TextShadow() As Boolean
        Get
            Return (Me._textShadow)
        End Get
        Set(ByVal value As Boolean)
            Me._textShadow = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Color of the shadow copy drawn one pixel down and right of the caption.
    ''' </summary>
    <DefaultValue(GetType(Color), "White"), Category("Appearance")> _
    Public Property TextShadowColor() As Color
        Get
            Return (Me._textShadowColor)
        End Get
        Set(ByVal value As Color)
            Me._textShadowColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Overloads hides the base Font by name and adds an Invalidate; the DefaultValue matches the
    ''' font the constructor sets.
    ''' </summary>
    <DefaultValue(GetType(System.Drawing.Font), "Verdana, 9.75pt"), Category("Appearance")> _
    Public Overloads Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
            Invalidate()
        End Set
    End Property
#End Region

    'Icon
    <DefaultValue(GetType(System.Drawing.Icon), "Nothing"), Category("Image")> _
    Public Property Icon() As Icon
        Get
            Return (Me._icon)
        End Get
        Set(ByVal value As Icon)
            ' Accepted only while no Image is set; otherwise the icon is cleared, the value
            ' dropped and nothing repainted. The icon's size becomes the picture size, 0 by 0 for
            ' Nothing.
            If Me._image Is Nothing Then
                Me._icon = value
                If value Is Nothing Then
                    _imageHeight = 0
                    _imageWidth = 0
                Else
                    _imageHeight = Me._icon.Height
                    _imageWidth = Me._icon.Width
                End If


                Invalidate()
            Else
                Me._icon = Nothing
            End If
        End Set
    End Property

    'Image
    <DefaultValue(GetType(System.Drawing.Image), "Nothing"), Category("Image")> _
    Public Property Image() As Image
        Get
            Return (Me._image)
        End Get
        Set(ByVal value As Image)
            ' Mirror of Icon: accepted only while no Icon is set. The new size drives layout and
            ' the minimum size, which OnResize applies only at the next resize.
            If Me._icon Is Nothing Then
                Me._image = value
                If Me._image Is Nothing Then
                    _imageHeight = 0
                    _imageWidth = 0
                Else
                    _imageHeight = Me._image.Height
                    _imageWidth = Me._image.Width
                End If

                Invalidate()
            Else
                Me._image = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ignored unless both ImagePosition coordinates are negative.
    ''' </summary>
    <Category("Image"), DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
    Public Property ImageAlign() As ContentAlignment
        Get
            Return _imageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            Me._imageAlign = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The default (-1, -1) means automatic placement by ImageAlign and the image margin.
    ''' </summary>
    <Category("Image"), DefaultValue(GetType(Point), "-1, -1")> _
    Public Property ImagePosition() As Point
        Get
            Return (Me._imagePosition)
        End Get
        Set(ByVal value As Point)
            Me._imagePosition = value
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Setting False freezes the current bitmap; setting True invalidates so the next paint redraws
    ''' it from the current state.
    ''' </summary>
    <DefaultValue(True)> _
    Public Property Redraw() As Boolean
        Get
            Return (Me._redraw)
        End Get
        Set(ByVal value As Boolean)
            Me._redraw = value
            If _redraw Then Me.Invalidate()
        End Set
    End Property

#Region "Dialog Element"

    'Ergebnis
    <DefaultValue(GetType(DialogResult), "None")> _
    Public Property DialogResult() As DialogResult
        Get
            Return (_dialogResult)
        End Get
        Set(ByVal value As DialogResult)
            ' No repaint is needed; the value only matters when RaiseClick runs.
            _dialogResult = value
        End Set
    End Property

#End Region

#Region "States"
    ''' <summary>
    ''' Read at paint time only while Enabled is False.
    ''' </summary>
    <DefaultValue(GetType(e_DisableView), "GrayedView")> _
    Public Property DisableView() As e_DisableView
        Get
            Return _disableView
        End Get
        Set(ByVal value As e_DisableView)
            _disableView = value
            Invalidate()
        End Set
    End Property

    '-> For Buttons with white highlighting
    <DefaultValue(False)> _
    Public Property HoverShade() As Boolean
        Get
            Return (Me._hoverShade)
        End Get
        Set(ByVal value As Boolean)
            ' Affects only the face gradient of the hover state.
            Me._hoverShade = value
        End Set
    End Property

    ''' <summary>
    ''' Switches the hover, focus and pressed frames between their own colors and the Normal shades.
    ''' </summary>
    <DefaultValue((True))> _
    Public Property ShowFocusRect() As Boolean
        Get
            Return (Me._showFocusRect)
        End Get
        Set(ByVal value As Boolean)
            Me._showFocusRect = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base TabStop and also sets ControlStyles.Selectable, so with False the control
    ''' cannot be selected and mouse release or leave clears the focus look.
    ''' </summary>
    <DefaultValue(False)> _
    Public Property TabStop() As Boolean
        Get
            Return (Me._tabStop)
        End Get
        Set(ByVal value As Boolean)
            Me._tabStop = value
            Me.SetStyle(ControlStyles.Selectable, value)
            ' UpdateStyles applies the changed style to the existing window.
            Me.UpdateStyles()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Any value other than None draws the arrow in the foreground color, on top of caption and
    ''' picture.
    ''' </summary>
    <DefaultValue(GetType(e_Arrows), "None")> _
    Public Property Arrows() As e_Arrows
        Get
            Return Me._arrows
        End Get
        Set(ByVal value As e_Arrows)
            Me._arrows = value
            Invalidate()
        End Set
    End Property
#Region "Masks"
    '_maskColorLinked
    <DefaultValue((True)), Category("MaskColors")> _
    Public Property MaskColorForAll() As Boolean
        Get
            Return (Me._maskColorLinked)
        End Get
        Set(ByVal value As Boolean)
            ' Turning linking on copies MaskColorTopLeft to the other three corners and repaints;
            ' turning it off keeps their current values, which their setters may then change.
            Me._maskColorLinked = value
            If value = True Then
                _maskColorTopRight = _maskColorTopLeft
                _maskColorBottomLeft = _maskColorTopLeft
                _maskColorBottomRight = _maskColorTopLeft
                Me.Invalidate()
            End If
        End Set
    End Property

    '_maskColorTopLeft
    <DefaultValue(GetType(Color), "224, 223, 227"), Category("MaskColors")> _
    Public Property MaskColorTopLeft() As Color
        Get
            Return (Me._maskColorTopLeft)
        End Get
        Set(ByVal value As Color)
            ' While linked, writing the top-left color moves all four corners.
            Me._maskColorTopLeft = value
            If Me._maskColorLinked = True Then
                Me._maskColorTopRight = Me._maskColorTopLeft
                Me._maskColorBottomLeft = Me._maskColorTopLeft
                Me._maskColorBottomRight = Me._maskColorTopLeft
            End If
            Invalidate()

        End Set
    End Property

    '_maskColorTopRight
    <DefaultValue(GetType(Color), "224, 223, 227"), Category("MaskColors")> _
    Public Property MaskColorTopRight() As Color
        Get
            Return (Me._maskColorTopRight)
        End Get
        Set(ByVal value As Color)
            ' Ignored while MaskColorForAll is True, so code setting single corners must switch
            ' linking off first; the two setters below follow the same rule.
            If Me._maskColorLinked = False Then
                Me._maskColorTopRight = value
                Invalidate()
            End If
        End Set
    End Property

    '_maskColorBottomLeft
    <DefaultValue(GetType(Color), "224, 223, 227"), Category("MaskColors")> _
    Public Property MaskColorBottomLeft() As Color
        Get
            Return (Me._maskColorBottomLeft)
        End Get
        Set(ByVal value As Color)
            If Me._maskColorLinked = False Then
                Me._maskColorBottomLeft = value
                Invalidate()
            End If
        End Set
    End Property

    '_maskColorBottomRight
    <DefaultValue(GetType(Color), "224, 223, 227"), Category("MaskColors")> _
    Public Property MaskColorBottomRight() As Color
        Get
            Return (Me._maskColorBottomRight)
        End Get
        Set(ByVal value As Color)
            If Me._maskColorLinked = False Then
                Me._maskColorBottomRight = value
                Invalidate()
            End If
        End Set
    End Property

#End Region

#Region "Properties to Hide"

    'AllowDrop
    <Browsable(False)> _
    Public Overloads Property AllowDrop() As Boolean
        Get
            ' Hidden from the property grid and always False; writes are ignored. Because it hides
            ' the base member only by name, code holding a Control reference still reaches the
            ' base AllowDrop.
            Return (False)
        End Get
        Set(ByVal value As Boolean)
            Return
        End Set
    End Property

    'BackgroundImage
    <Browsable(False)> _
    Public Overloads Property BackgroundImage() As Image
        Get
            ' Always Nothing; assignments are discarded.
            Dim ReturnValue As Image = Nothing
            Return ReturnValue
        End Get
        Set(ByVal value As Image)
            Return
        End Set
    End Property

    'BackgroundImageLayout
    <Browsable(False), DefaultValue(GetType(Windows.Forms.ImageLayout), "None")> _
    Public Overloads Property BackgroundImageLayout() As ImageLayout
        Get
            ' Always None, matching its DefaultValue; writes are discarded.
            Return ImageLayout.None
        End Get
        Set(ByVal value As ImageLayout)
        End Set
    End Property

    'Padding
    <Browsable(False)> _
    Public Overloads Property Padding() As Padding
        Get
            ' Returns the default Padding with all sides zero; writes are discarded.
            Dim ReturnValue As Padding
            Return ReturnValue
        End Get
        Set(ByVal value As Padding)
        End Set
    End Property

    'RightToLeft
    <Browsable(False)> _
    Public Overloads Property RightToLeft() As Boolean
        Get
            ' Typed Boolean here, unlike the base RightToLeft, and always False; writes are
            ' discarded.
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

#End Region

End Class
