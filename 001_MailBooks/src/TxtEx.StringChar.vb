Partial Public Class TxtEx

    ''' <summary>
    ''' Initial error flags: one "0" per flag, as m_ErrorFlags starts.
    ''' </summary>
    Private Const Const_TxtErrFlgs As String = "0000000000000"

    ''' <summary>
    ''' Characters and format masks of TextFormat. The masks are names of formats a caller may set;
    ''' MaskNumbers is the start of the number pattern the decimals are appended to.
    ''' </summary>
    Private NotInheritable Class StringChar
        ''' <summary>
        ''' Twelve characters: the ten digits and both signs. No decimal separator or comma is in
        ''' the set, so a test against this set alone accepts "-12" but not "1.5".
        ''' </summary>
        Public Const NumbersAndPlusMinus As String = "0123456789+-"
        ''' <summary>
        ''' With two zeros appended, the pattern becomes 0.00. As a .NET custom numeric format, that
        ''' writes 3.14159 as 3.14 and 7 as 7.00, using the current culture's decimal separator.
        ''' </summary>
        Public Const MaskNumbers As String = "0."
        ''' <summary>
        ''' From here down, each mask's value is its own member name, so a caller picks a mask by
        ''' comparing names. None of these values is itself a format pattern.
        ''' </summary>
        Public Const MaskDay As String = "MaskDay"
        Public Const MaskDayLittle As String = "MaskDayLittle"
        Public Const MaskMonth As String = "MaskMonth"
        Public Const MaskMonthLittle As String = "MaskMonthLittle"
        Public Const MaskNumbersAndComma As String = "MaskNumbersAndComma"
        Public Const MaskNumbersAndCommaMinus As String = "MaskNumbersAndCommaMinus"
        Public Const MaskNumbersAndCommaPlus As String = "MaskNumbersAndCommaPlus"
        Public Const MaskNumbersAndMinus As String = "MaskNumbersAndMinus"
        Public Const MaskNumbersAndPlus As String = "MaskNumbersAndPlus"
        Public Const MaskNumbersMinusPlus As String = "MaskNumbersMinusPlus"
        Public Const MaskNumbersMinusPlusComma As String = "MaskNumbersMinusPlusComma"
        Public Const MaskPercent As String = "MaskPercent"
        Public Const MaskPercentFive As String = "MaskPercentFive"
        ''' <summary>
        ''' The PercentFive series is ordered alphabetically by the number word, not numerically, so
        ''' FiveEight comes before FiveEleven and FiveTwelve comes before FiveTwo.
        ''' </summary>
        Public Const MaskPercentFiveEight As String = "MaskPercentFiveEight"
        Public Const MaskPercentFiveEleven As String = "MaskPercentFiveEleven"
        Public Const MaskPercentFiveFive As String = "MaskPercentFiveFive"
        Public Const MaskPercentFiveFour As String = "MaskPercentFiveFour"
        Public Const MaskPercentFiveNine As String = "MaskPercentFiveNine"
        Public Const MaskPercentFiveNull As String = "MaskPercentFiveNull"
        Public Const MaskPercentFiveSeven As String = "MaskPercentFiveSeven"
        Public Const MaskPercentFiveSix As String = "MaskPercentFiveSix"
        Public Const MaskPercentFiveTen As String = "MaskPercentFiveTen"
        Public Const MaskPercentFiveThree As String = "MaskPercentFiveThree"
        Public Const MaskPercentFiveTwelve As String = "MaskPercentFiveTwelve"
        Public Const MaskPercentFiveTwo As String = "MaskPercentFiveTwo"
        Public Const MaskPercentNull As String = "MaskPercentNull"
    End Class

End Class
