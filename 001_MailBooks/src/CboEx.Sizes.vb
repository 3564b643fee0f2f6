Partial Public Class CboEx

    ''' <summary>
    ''' Lays out the control from its size: the button takes the right BtnWidth pixels (the
    ''' scroll-bar width when BtnWidth is 0), the text box fills the rest from TextOffsets_TB, and the
    ''' hidden list drops down across the whole width. The box text is painted in the text box's
    ''' font and the list items in the list's font.
    ''' </summary>
    Private Sub CalculateSizes()
        _ControlWidth = Math.Max(Me.Width, 1)
        _ControlHeight = Math.Max(Me.Height, 1)
        _ButtonWidth = If(_BtnWidth > 0, _BtnWidth, SystemInformation.VerticalScrollBarWidth)
        _TextAreaWidth = Math.Max(_ControlWidth - _ButtonWidth, 0)
        _ButtonRect = New Rectangle(_ControlWidth - _ButtonWidth, 1, Math.Max(_ButtonWidth - 1, 1), Math.Max(_ControlHeight - 2, 1))
        If TB IsNot Nothing Then
            TB.Location = _TextOffsets_TB
            TB.Width = Math.Max(_TextAreaWidth - _TextOffsets_TB.X - 1, 0)
            _TextFont = TB.Font
        End If
        If CB IsNot Nothing Then
            CB.Location = New Point(0, 0)
            CB.Width = _ControlWidth
            CB.DropDownWidth = _ControlWidth
            _DropDownFont = CB.Font
        End If
    End Sub

End Class
