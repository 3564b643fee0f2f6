' The strings of f_000_Main.5.vb's ShowTextInfo/ShowTextInfoFiles (FieldName.member: cells of the grid's row)
' and its "no info" note (FontNames.member: a font name, shown).
' A cell name is the plainest value, the member's own name, like a font name.
' Classes of constants, not Modules, so that their short member names stay out of the project's namespace.
Friend NotInheritable Class FieldName
    Friend Const CountChecked As String = "CountChecked"
    Friend Const CountListText As String = "CountListText"
    Friend Const CountTextPrompt As String = "CountTextPrompt"
    Friend Const CountTextFile As String = "CountTextFile"
End Class

Friend NotInheritable Class FontNames
    Friend Const DefNameSerif As String = "DefNameSerif"
End Class
