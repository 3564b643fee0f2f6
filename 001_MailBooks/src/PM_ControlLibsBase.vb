Imports System.ComponentModel

''' <summary>
''' Standard sender and event-args shape, so handlers can be attached the same way as Windows
''' Forms event handlers.
''' </summary>
Public Delegate Sub DropDownCancelEventHandler(ByVal sender As Object, ByVal e As DropDownCancelEventArgs)

Public Delegate Sub DropDownClosedEventHandler(ByVal sender As Object, ByVal e As DropDownClosedEventArgs)

''' <summary>
''' Definuje barvu pozadí prvku
''' </summary>
''' <remarks></remarks>
Public Enum enmColorTheme As Byte
    ''' <summary>
    ''' Definovaná jinak (projekce dat do prvku)
    ''' </summary>
    ''' <remarks></remarks>
    Custom = 0

    ''' <summary>
    ''' Modrá barva, více sytá
    ''' </summary>
    ''' <remarks></remarks>
    Blue

    ''' <summary>
    ''' Metalická (ocelova) modrá barva
    ''' </summary>
    ''' <remarks></remarks>
    Metalic

    ''' <summary>
    ''' Černá barva
    ''' </summary>
    ''' <remarks></remarks>
    Black

    ''' <summary>
    ''' Šedivá barva, více světlá
    ''' </summary>
    ''' <remarks></remarks>
    Silver

    ''' <summary>
    ''' fialová
    ''' </summary>
    ''' <remarks></remarks>
    Purple

    ''' <summary>
    ''' tmavě zelená
    ''' </summary>
    ''' <remarks></remarks>
    Olive

    ''' <summary>
    ''' modro zelená
    ''' </summary>
    ''' <remarks></remarks>
    Cyan

    ''' <summary>
    ''' Explicit value continuing the sequence after Cyan at 7. The enum is a Byte, so every
    ''' value must stay within 0 to 255. Disabled is computed as Standart + 1 (98 + 1 = 99), so
    ''' changing Standart also moves Disabled.
    ''' </summary>
    Gray = 8

    ''' <summary>
    ''' Standartní nastavení
    ''' </summary>
    ''' <remarks></remarks>
    Standart = 98

    ''' <summary>
    ''' Disabled komponenta, EnabledCalendar=false
    '''  Disabled prvek (Textbox apd.), Readonly=true + možnost, zda je color=Black.
    ''' </summary>
    ''' <remarks></remarks>
    Disabled = enmColorTheme.Standart + 1

End Enum
