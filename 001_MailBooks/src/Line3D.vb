' Draws a two-pixel etched separator: a ForeColor line along one edge with a BackColor line offset
' one pixel beside it. OnPaint renders into a cached bitmap sized to the control and copies it to
' the screen. OnResize discards that bitmap so the next paint rebuilds it at the new size.
' Background erasing is suppressed and double buffering is on, so the bitmap is all that is shown.
' Setting Orientation resizes the control to a default length, and OnPaint forces the thickness
' back to two pixels. The nested designer hides a set of properties from the Properties window.
Imports System.ComponentModel

<Designer(GetType(Line3D.Line3D_Designer))> _
Public Class Line3D
    Public Enum enmOrientation As Byte
        Horizontal
        Vertical
    End Enum
    ''' <summary>
    ''' Starts at Horizontal, the enum's zero value, which matches the DefaultValue on Orientation.
    ''' </summary>
    Private oOrientation As enmOrientation
    ''' <summary>
    ''' Cached drawing surface. Nothing means the next OnPaint allocates one at the current Width
    ''' and Height.
    ''' </summary>
    Private bGradientImage As Bitmap = Nothing
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' With OptimizedDoubleBuffer and an empty OnPaintBackground, the whole control is drawn in
        ' one pass from the bitmap. Selectable False keeps it from taking focus.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.Selectable, False)
        Me.UpdateStyles()
    End Sub

    ''' <summary>
    ''' The setter also resets the size: 120x2 for Horizontal, 2x100 for Vertical. That triggers
    ''' OnResize, which drops the cached bitmap.
    ''' </summary>
    <DefaultValue(GetType(enmOrientation), "Horizontal")> _
    Public Property Orientation() As enmOrientation
        Get
            Return oOrientation
        End Get
        Set(ByVal value As enmOrientation)
            oOrientation = value
            If value = enmOrientation.Horizontal Then
                Me.Width = 120
                Me.Height = 2
            Else
                Me.Width = 2
                Me.Height = 100
            End If
        End Set
    End Property
    ''' <summary>
    ''' DefaultValue only affects designer serialization and Reset; it does not assign the color.
    ''' </summary>
    <DefaultValue(GetType(Color), "White")> _
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
        End Set
    End Property
    <DefaultValue(GetType(Color), "DarkGray")> _
    Public Overrides Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
        End Set
    End Property
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Failures are skipped, for example New Bitmap throwing when a dimension is zero.
        ' bGradientImage then stays Nothing and the check before DrawImageUnscaled skips the copy.
        On Error Resume Next
        ' Size is captured before the thickness is forced, so a newly created bitmap takes the
        ' size from this moment.
        Dim w As Integer = Me.Width
        Dim h As Integer = Me.Height
        If bGradientImage Is Nothing Then
            bGradientImage = New Bitmap(w, h)
        End If
        Dim g As Graphics = Graphics.FromImage(bGradientImage)
        g.Clear(Me.BackColor)
        Dim p As New Pen(Me.ForeColor)
        Dim pw As New Pen(Me.BackColor)
        Dim p1, p2, p3, p4 As Point
        If oOrientation = enmOrientation.Horizontal Then
            ' Keeps the line two pixels thick. If the height differed, OnResize discards the cache
            ' and invalidates, so another paint follows.
            Me.Height = 2
            ' With Width 120: ForeColor from (0,0) to (119,0), then BackColor from (1,1) to
            ' (120,1). Row 0 is dark and row 1 light.
            p1 = New Point(0, 0)
            p2 = New Point(1, 1)
            p3 = New Point(w - 1, 0)
            p4 = New Point(w, 1)
        Else
            Me.Width = 2
            p1 = New Point(0, 0)
            p2 = New Point(1, 1)
            p3 = New Point(0, h - 1)
            p4 = New Point(1, h)
        End If
        ' The ForeColor line is drawn first, then the BackColor line along the second row or
        ' column.
        g.DrawLine(p, p1, p3)
        g.DrawLine(pw, p2, p4)
        ' Pens and the bitmap's Graphics are released on every paint; only the bitmap is kept.
        g.Dispose()
        p.Dispose()
        pw.Dispose()
        If bGradientImage IsNot Nothing Then
            e.Graphics.DrawImageUnscaled(bGradientImage, 0, 0)
        End If
        MyBase.OnPaint(e)
    End Sub
    ''' <summary>
    ''' Left empty so the background is never erased separately; g.Clear in OnPaint fills it
    ''' instead.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub
    ''' <summary>
    ''' Forces a repaint so the new color reaches the bitmap, which is cleared and redrawn on each
    ''' paint.
    ''' </summary>
    Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
        Me.Invalidate()
        MyBase.OnBackColorChanged(e)
    End Sub
    Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
        Me.Invalidate()
        MyBase.OnForeColorChanged(e)
    End Sub

    ''' <summary>
    ''' The cached bitmap no longer matches the size, so it is disposed and rebuilt by the next
    ''' OnPaint.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        If bGradientImage IsNot Nothing Then
            bGradientImage.Dispose()
            bGradientImage = Nothing
        End If
        Me.Invalidate()
        MyBase.OnResize(e)
    End Sub

    Public Class Line3D_Designer
        Inherits System.Windows.Forms.Design.ControlDesigner
        ''' <summary>
        ''' Runs after the base filtering and removes the listed entries so they do not appear in
        ''' the designer.
        ''' </summary>
        Protected Overrides Sub PostFilterProperties(ByVal Properties As System.Collections.IDictionary)
            MyBase.PostFilterProperties(Properties)
            With Properties
                .Remove(p_Text)
                .Remove(p_Font)
                .Remove(p_ForeColor)
                .Remove(p_BackColor)
                .Remove(p_Enabled)
                .Remove(p_ImeMode)
                .Remove(p_RightToLeft)
                .Remove(p_AutoSize)
                .Remove(p_BackgroundImage)
                .Remove(p_BackgroundImageLayout)
                .Remove(p_AutoScroll)
                .Remove(p_AutoScrollOffset)
                .Remove(p_AutoScrollMinSize)
                .Remove(p_CausesValidation)
                .Remove(p_KeyBoardSendkeys)
                .Remove(p_DockPadding)
                .Remove(pE_AllowDrop)
                .Remove(pE_BackColor)
                .Remove(pE_ContextMenu)
                .Remove(pE_ContextMenuStrip)
                .Remove(pE_Cursor)
                .Remove(pE_DataBindings)
                .Remove(pE_Dock)
                .Remove(pE_Enabled)
                .Remove(pE_Font)
                .Remove(pE_ForeColor)
            End With
        End Sub
    End Class
End Class
