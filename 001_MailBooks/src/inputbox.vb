' Declares InputBox as a Textbox subclass that adds no members, overrides or behaviour of its own.
Imports System.Windows.Forms.VisualStyles

Public Class InputBox
    Inherits Textbox

End Class
