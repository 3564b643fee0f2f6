Public Class f_500_Settings

    ''' <summary>
    ''' InitializeComponent must run first, since it creates every control on the form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
