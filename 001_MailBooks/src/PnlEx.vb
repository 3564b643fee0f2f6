''' <summary>
''' Panel that paints BackColorDis instead of its BackColor while it is disabled.
''' </summary>
Public Class PnlEx
    Inherits Panel

    ''' <summary>
    ''' Default shown only while the panel is disabled; it is a light gray.
    ''' </summary>
    Private mBackColorDis As Color = Color.FromArgb(224, 223, 227)

    <Category("Appearance"), DefaultValue(GetType(Color), "224, 223, 227")> _
    Public Property BackColorDis() As Color
        Get
            Return mBackColorDis
        End Get
        Set(ByVal value As Color)
            mBackColorDis = value
            ' Only a disabled panel shows this colour, so an enabled one needs no repaint.
            If Not Me.Enabled Then Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If Me.Enabled Then
            MyBase.OnPaintBackground(e)
        Else
            ' Fills the client area itself instead of calling the base, so BackColor and any
            ' background image are not painted while disabled.
            Using B As New SolidBrush(mBackColorDis)
                e.Graphics.FillRectangle(B, Me.ClientRectangle)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        ' Enabling or disabling switches which background is painted, so the panel must repaint.
        Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

End Class
