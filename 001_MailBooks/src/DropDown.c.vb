Partial Class DropDown
    ''' <summary>
    ''' Column value types as FieldDataType.Name.ToUpper gives them; INT and LNG are both Int32.
    ''' </summary>
    Private NotInheritable Class c
        Public Const STR As String = "STRING"
        Public Const BTE As String = "BYTE"
        Public Const SHT As String = "INT16"
        Public Const INT As String = "INT32"
        Public Const LNG As String = "INT32"
        Public Const LNG8 As String = "INT64"
        Public Const DCM As String = "DECIMAL"
        Public Const DBL As String = "DOUBLE"
        Public Const SNG As String = "SINGLE"
        Public Const DAT As String = "DATETIME"
    End Class
End Class
