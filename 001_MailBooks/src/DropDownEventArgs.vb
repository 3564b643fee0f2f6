''' <summary>
''' Event arguments for drop-down events: the form involved and, for cancellation, also the screen
''' cursor position of the triggering click and a writable Cancel flag. Raisers read Cancel after
''' the event returns and skip their follow-up action when a handler has set it.
''' </summary>
Public Class DropDownClosedEventArgs
    Inherits EventArgs
    Private mDropDownForm As Form = Nothing
    Public ReadOnly Property DropDownForm() As Form
        Get
            Return mDropDownForm
        End Get
    End Property

    Public Sub New(ByVal DropDownForm As System.Windows.Forms.Form)
        Me.mDropDownForm = DropDownForm
    End Sub
End Class

Public Class DropDownCancelEventArgs
    Inherits EventArgs
    Private mDropDownForm As Form = Nothing
    Private lCursorPosition As Point
    Private mCancel As Boolean = False

    Public Sub New(ByVal DropDownForm As System.Windows.Forms.Form, ByVal Location As Point)
        Me.mDropDownForm = DropDownForm
        Me.lCursorPosition = Location
        Me.mCancel = False
    End Sub

    Public ReadOnly Property DropDownForm() As Form
        Get
            Return Me.mDropDownForm
        End Get
    End Property

    Public ReadOnly Property CursorLocation() As Point
        Get
            Return Me.lCursorPosition
        End Get
    End Property

    ''' <summary>
    ''' Starts False, so with no handler, or one that leaves it alone, the raiser proceeds.
    ''' </summary>
    Public Property Cancel() As Boolean
        Get
            Return Me.mCancel
        End Get
        Set(ByVal value As Boolean)
            Me.mCancel = value
        End Set
    End Property
End Class
