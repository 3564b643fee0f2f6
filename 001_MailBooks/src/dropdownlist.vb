''' <summary>
''' The drop down list can be NOT used due to SimpleComboBox.
''' This class is only for support of old forms.
''' </summary>
''' <remarks></remarks>
Public Class DropDownList
#Disable Warning BC42301 ' Komentář XML nemá platný značkovací jazyk.
    Inherits Combobox
#Enable Warning BC42301 ' Komentář XML nemá platný značkovací jazyk.

End Class
