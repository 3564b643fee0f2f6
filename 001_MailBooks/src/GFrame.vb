''' <summary>
''' Frame container: a vertical gradient background and a gradient border of BorderWidth. Its
''' children sit inside Padding (6 by default), so a docked child keeps clear of the border.
''' </summary>
Public Class GFrame
    Inherits Panel

    Private mBackColorBegin As Color = Color.FromArgb(224, 223, 227)
    Private mBackColorEnd As Color = Color.FromArgb(224, 223, 227)
    Private mBorderColorBegin As Color = Color.FromArgb(144, 143, 164)
    Private mBorderColorEnd As Color = Color.FromArgb(218, 217, 232)
    Private mBorderWidth As Integer = 2

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints the whole control on every resize, so the gradients are rebuilt
        ' for the new height instead of only the newly exposed strip being painted. With
        ' AllPaintingInWmPaint and double buffering, the background is painted in the same
        ' buffered pass as the rest, which avoids flicker.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Protected Overrides ReadOnly Property DefaultPadding() As Padding
        Get
            ' With the default BorderWidth of 2, this leaves 6 - 2 = 4 pixels between the border
            ' and a docked child; a BorderWidth above 6 would lie under the children.
            Return New Padding(6)
        End Get
    End Property

    ''' <summary>
    ''' Each DefaultValue must match its field's initializer, because the designer compares against
    ''' it to decide whether to write the property into the form's code.
    ''' </summary>
    <Category("GFrame"), DefaultValue(GetType(Color), "224, 223, 227")> _
    Public Property BackColorBegin() As Color
        Get
            Return mBackColorBegin
        End Get
        Set(ByVal value As Color)
            mBackColorBegin = value
            Invalidate()
        End Set
    End Property

    <Category("GFrame"), DefaultValue(GetType(Color), "224, 223, 227")> _
    Public Property BackColorEnd() As Color
        Get
            Return mBackColorEnd
        End Get
        Set(ByVal value As Color)
            mBackColorEnd = value
            Invalidate()
        End Set
    End Property

    <Category("GFrame"), DefaultValue(GetType(Color), "144, 143, 164")> _
    Public Property BorderColorBegin() As Color
        Get
            Return mBorderColorBegin
        End Get
        Set(ByVal value As Color)
            mBorderColorBegin = value
            Invalidate()
        End Set
    End Property

    <Category("GFrame"), DefaultValue(GetType(Color), "218, 217, 232")> _
    Public Property BorderColorEnd() As Color
        Get
            Return mBorderColorEnd
        End Get
        Set(ByVal value As Color)
            mBorderColorEnd = value
            Invalidate()
        End Set
    End Property

    <Category("GFrame"), DefaultValue(2)> _
    Public Property BorderWidth() As Integer
        Get
            Return mBorderWidth
        End Get
        Set(ByVal value As Integer)
            mBorderWidth = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim R As Rectangle = Me.ClientRectangle
        ' A LinearGradientBrush cannot be built on a rectangle of zero width or height, so a
        ' collapsed frame paints nothing.
        If R.Width < 1 OrElse R.Height < 1 Then Exit Sub
        Using B As New LinearGradientBrush(R, mBackColorBegin, mBackColorEnd, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(B, R)
        End Using
        If mBorderWidth > 0 Then
            ' The border brush spans the whole client rectangle, so the top edge takes
            ' BorderColorBegin, the bottom edge takes BorderColorEnd and the side edges blend
            ' between them.
            Using B As New LinearGradientBrush(R, mBorderColorBegin, mBorderColorEnd, LinearGradientMode.Vertical)
                Using P As New Pen(B, mBorderWidth)
                    ' Inset keeps the full pen width inside the rectangle, and the -1 allows for
                    ' DrawRectangle covering one pixel more than its width and height.
                    P.Alignment = PenAlignment.Inset
                    e.Graphics.DrawRectangle(P, 0, 0, R.Width - 1, R.Height - 1)
                End Using
            End Using
        End If
    End Sub

End Class
