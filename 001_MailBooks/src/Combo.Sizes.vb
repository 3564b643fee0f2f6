Partial Public Class Combo

    ''' <summary>
    ''' Lays out the control from its size: the button takes the right BtnWidth pixels (BO when
    ''' BtnWidth is 0) and the label fills the rest inside the padding.
    ''' </summary>
    Private Sub ComputeSize()
        CW = Math.Max(Me.Width, 1)
        CH = Math.Max(Me.Height, 1)
        BW = If(_btnWidth > 0, _btnWidth, BO)
        BH = Math.Max(CH - 2, 1)
        BtnRect = New Rectangle(CW - BW, 1, Math.Max(BW - 1, 1), BH)
        If LBL IsNot Nothing Then LBL.Width = Math.Max(CW - BW - Me.Padding.Horizontal, 0)
    End Sub

End Class
