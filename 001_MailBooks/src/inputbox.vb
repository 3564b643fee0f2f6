Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

''' <summary>
''' Adds nothing to Textbox; the type stays so existing forms still work.
''' </summary>
Public Class InputBox
    Inherits Textbox

End Class
