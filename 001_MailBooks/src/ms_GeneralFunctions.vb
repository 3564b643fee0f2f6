' Shared helpers for a Windows Forms program: placing and centring forms on the screen's working
' area, splitting and re-casing text, finding the n-th match of a substring, converting date
' strings between compact digit and dotted forms, building current-date strings, and building
' DataGridView columns from DataTable metadata. The grid helpers work as a pair. TBL_ExProColumn
' stores display settings in a column's ExtendedProperties under fixed keys, and DGV_CreateColumns
' later reads those same keys, so the first must run for each column before the grid is built.
' Splitter passes every piece through FormatText, which hands off to ProperCase or EspaceCase.
' Most routines swallow errors through On Error or Try and return a neutral value such as an empty
' string, -1, False or a one-slot array.
Option Explicit On

Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Data.SqlDbType
Imports System.Drawing.Drawing2D
Imports System.Net
Imports System.Net.Mail

Public Module ms_GeneralFunctions
    Public ProgName As String = ""
    Public PathTed As String = ""

    Public Const CR As String = vbCrLf
    Public Const CRLF As String = vbCrLf
    Public Const CR2 As String = vbCrLf & vbCrLf
    Public Const StrRGB As String = "R.G.B"
    ''' <summary>
    ''' Same dotted four-part layout that TBL_ExProColumn uses as its default padding;
    ''' DGV_CreateColumns splits such a string on dots, and parts that are not numbers become zero.
    ''' </summary>
    Public Const StrPaddings As String = "L.R.T.B"

    Public ExcelExists As Boolean = False
    Public ExcelFF As String = ""
    Public ExcelExt = ""
    Public WordExists As Boolean = False
    Public WordFF As String = ""
    Public WordExt As String = ""

    Public Enum enmGradientModes
        None = -1
        Horizontal = 0
        Vertical = 1
        ForwardDiagonal = 2
        BackwardDiagonal = 3
        TubeHorizontal = 4
        TubeVertical = 5
    End Enum
    Public Enum enmColorThemes As Byte
        Custom = 0
        Black = 1
        Silver = 2
        Blue = 3
        Cyan = 4
        Green = 5
        Yelow = 6
        Red = 7
        Purple = 8
        Disabled = 99
    End Enum

#Region "REGION STRUCTURES"

    Public Structure strVersion
        Dim Major As Short
        Dim Minor As Short
        Dim Revision As Short
        Dim Build As Short
        Dim Version As String
    End Structure
#End Region

#Region "!!REGION FORMS!!"
    ''' <summary>
    ''' Works with late binding, so CurrentForm needs only Left, Top, Width and Height. The results
    ''' come back through the ByRef arguments.
    ''' </summary>
    Sub GetFormCenter(ByRef CurrentForm As Object, ByRef CenterX As Integer, ByRef CenterY As Integer)

        With My.Computer.Screen.WorkingArea
            ' With a working area left of 0, a form left of 100 and a width of 400, CenterX is 0 +
            ' 100 + 200 = 300. The "/" division yields a Double that is rounded back to Integer.
            CenterX = .Left + CurrentForm.Left + (CurrentForm.Width / 2)
            CenterY = .Top + CurrentForm.Top + (CurrentForm.Height / 2)
        End With
    End Sub

    ''' <summary>
    ''' CenterX can be Nothing, which centres FRM in the working area, an object with
    ''' Left/Top/Width/Height, which centres FRM on that object and replaces CenterY, or a number
    ''' taken as the wanted centre X. CenterY is the wanted centre Y, and zero means centre
    ''' vertically.
    ''' </summary>
    Sub SetFormPosition(ByRef FRM As Object, Optional CenterX As Object = Nothing, Optional ByVal CenterY As Integer = 0)
        Dim IntX As Integer = 0

        ' Every late-bound member access can fail on an unsuitable object; Resume Next skips only
        ' the failing statement, so FRM may end up partly moved.
        On Error Resume Next
        If CenterX Is Nothing Then
            IntX = 0
        ElseIf Type.GetTypeCode(CenterX.GetType) = TypeCode.Object Then
            IntX = CenterX.Left + (CenterX.Width / 2)
            CenterY = CenterX.Top + (CenterX.Height / 2)
        Else
            IntX = CInt(CenterX)
        End If

        Dim iLeft As Integer

        With My.Computer.Screen.WorkingArea
            ' A requested centre is turned into a left edge, clamped first to at least 0 and then
            ' to at most the working-area width minus the form width. For example, IntX 100 with
            ' width 400 gives -100, which becomes 0.
            If (IntX > 0) Then
                iLeft = IntX - (FRM.Width / 2)

                If iLeft < 0 Then iLeft = 0
                If iLeft > .Width - FRM.Width Then iLeft = .Width - FRM.Width

            Else
                ' Without a requested X, the form is centred inside the working area, offset by
                ' the area's own Left.
                iLeft = .Left + ((.Width - FRM.Width) / 2)
            End If
            FRM.Left = iLeft


            ' iLeft is reused for the top edge, clamped the same way against the working-area
            ' height.
            If (CenterY > 0) Then
                iLeft = CenterY - (FRM.Height / 2)

                If iLeft < 0 Then iLeft = 0
                If iLeft > .Height - FRM.Height Then iLeft = .Height - FRM.Height

            Else
                iLeft = .Top + ((.Height - FRM.Height) / 2)
            End If
            FRM.Top = iLeft
        End With
        ' Processes pending window messages so that the move is handled before the caller
        ' continues.
        System.Windows.Forms.Application.DoEvents()

        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' The ByRef parameter lets the caller's own variable be set to Nothing after Dispose. Any
    ''' error during disposal is ignored.
    ''' </summary>
    Sub CloseForm(ByRef FormToClose As RForm)

        On Error Resume Next

        If FormToClose IsNot Nothing Then
            FormToClose.Dispose()
            FormToClose = Nothing
        End If

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Same pattern as CloseForm, but it calls Close instead of Dispose, then clears the caller's
    ''' reference.
    ''' </summary>
    Sub CloseWinForm(ByRef FormToClose As Form)

        On Error Resume Next

        If FormToClose IsNot Nothing Then
            FormToClose.Close()
            FormToClose = Nothing
        End If

        On Error GoTo 0
    End Sub

    Public Enum enmCenterTo
        CenterToForm
        CenterToClientArea
        CenterToScreen
    End Enum

    ''' <summary>
    ''' Both parameters are in/out. On entry CentX is a form, a number or Nothing, and CentY is a
    ''' centring mode, or a raw Y when CentX is a number. On exit CentX holds the centre X and CentY
    ''' holds the centre Y as a number, even though CentY is typed as the enum.
    ''' </summary>
    Sub GetRealCenter(ByRef CentX As Object, ByRef CentY As enmCenterTo)
        Dim XVal As Integer = 0
        Dim YVal As Integer = 0
        Dim WARect As Drawing.Rectangle
        Dim bdy As Integer

        On Error Resume Next

        ' VarType of a form and of Nothing both give VariantType.Object, so Nothing also takes
        ' this branch and ends at the working-area centre.
        If VarType(CentX) = VariantType.Object Then

            If CentX Is Nothing Then
                'INCORECT CASE
                XVal = 0
                YVal = 0
            Else
                WARect = My.Computer.Screen.WorkingArea
                XVal = WARect.Left + CentX.Left + (CentX.Width \ 2)

                ' CenterToForm uses the middle of the whole form height. The other modes try to
                ' use the client area's middle.
                If CentY = enmCenterTo.CenterToForm Then
                    YVal = CentX.Top + (CentX.Height \ 2)
                ElseIf CentX.BorderStyle = FormBorderStyle.None Then
                    YVal = WARect.Top + CentX.Top + CentX.Top + (CentX.Height - CentX.Top - CentX.Top) \ 2

                Else
                    ' With Height 300 and ClientSize.Height 260, bdy is 20 and YVal becomes 40 -
                    ' 20 = 20, so the result is Top + 20 + 130, half the non-client height below
                    ' the top plus half the client height.
                    bdy = (CentX.Height - CentX.ClientSize.Height) \ 2
                    YVal = CentX.Height - CentX.ClientSize.Height - bdy

                    YVal = CentX.Top + YVal + CentX.ClientSize.Height \ 2
                End If
            End If
        Else
            ' A numeric CentX is taken as X directly, and CentY's numeric value is taken as Y.
            If CentX Is Nothing Then
                'INCORECT CASE
                XVal = 0
            Else
                XVal = CInt(CentX)
            End If

            YVal = CInt(CentY)
        End If

        ' CenterToScreen with a form: the middle of the working area, set by the two lines below.
        If VarType(CentX) = VariantType.Object AndAlso CentY = enmCenterTo.CenterToScreen Then XVal = 0 : YVal = 0
        ' Any zero coordinate falls back to half the working-area width or height. The area's
        ' Left/Top offset is not added here.
        If XVal = 0 Then XVal = My.Computer.Screen.WorkingArea.Width / 2
        If YVal = 0 Then YVal = My.Computer.Screen.WorkingArea.Height / 2

        ' Writing back through the ByRef parameters is how the caller receives the result.
        CentX = XVal
        CentY = YVal
        On Error GoTo 0
    End Sub

#End Region

#Region "REGION TEXTs"

    Public Enum enmBinStringLen As Short
        Len_NoLimit = 0
        Len_8 = 8
        Len_16 = 16
        Len_32 = 32
        Len_64 = 64
    End Enum

    Public Enum enmTextFormat As Byte
        NoChange = 0
        UpperCase = 1
        LowerCase = 2
        Espace = 4
        Proper = 8
    End Enum

    ''' <summary>
    ''' Thin wrapper over Strings.Left, which returns an empty string for Nothing and throws for a
    ''' negative length. Rights does the same over Strings.Right.
    ''' </summary>
    Function Lefts(ByVal Text As String, ByVal Lenght As Integer) As String

        Lefts = Strings.Left(Text, Lenght)
    End Function

    Function Rights(ByVal Text As String, ByVal Lenght As Integer) As String

        Rights = Strings.Right(Text, Lenght)
    End Function

    ''' <summary>
    ''' Returns a String array inside an Object. The pieces start at index 1. Slot 0 holds the
    ''' unsplit remainder when SplitLimit stops the split, and is otherwise left unset. Empty pieces
    ''' are dropped, and each kept piece is passed through FormatText. The remainder in slot 0 is
    ''' not formatted.
    ''' </summary>
    Function Splitter(ByVal TextToSplit As String, Optional ByVal Separator As String = " ", _
                    Optional ByVal SplitLimit As Integer = 0, Optional ByVal FormatMethod As _
                    enmTextFormat = enmTextFormat.NoChange) As Object
        Dim strarr() As String
        Dim TrimIT As Boolean
        Dim lplen As Integer
        Dim curelem As Integer = 0
        Dim cntr As Integer = 0
        Dim addval As String = 0

        Try
            ' Gives slot 0 up front, so an empty separator or empty input returns a one-slot
            ' array.
            ReDim Preserve strarr(0)
            lplen = Strings.Len(Separator)

            If lplen <> 0 Then

                ' A separator made only of whitespace trims the input and every piece, so runs of
                ' spaces do not produce padded pieces.
                If Trim(Separator) = "" Then
                    TrimIT = True
                    TextToSplit = Trim(TextToSplit)
                End If

                While TextToSplit <> ""
                    curelem = Strings.InStr(1, TextToSplit, Separator)

                    If curelem = 0 Then
                        addval = TextToSplit
                        TextToSplit = ""
                    Else
                        addval = Strings.Left(TextToSplit, curelem - 1)
                        ' Skips the full separator length, which lets multi-character separators
                        ' work.
                        TextToSplit = Strings.Mid(TextToSplit, curelem + lplen)
                    End If

                    If TrimIT Then addval = Strings.Trim(addval)

                    ' Empty pieces from adjacent separators are not counted towards SplitLimit.
                    If Not addval = "" Then
                        cntr = (cntr + 1)
                        ReDim Preserve strarr(cntr)
                        strarr(cntr) = FormatText(addval, FormatMethod)

                        ' Splitter("a,,b,c,d", ",", 2) stores "a", skips the empty piece, stores
                        ' "b", reaches the limit and puts "c,d" in slot 0, giving {"c,d","a","b"}.
                        If SplitLimit > 0 Then

                            If cntr >= SplitLimit Then

                                If Not TextToSplit = "" Then
                                    strarr(0) = TextToSplit
                                End If

                                Exit While
                            End If
                        End If
                    End If
                End While

                ' When there are fewer pieces than SplitLimit, the array is padded with "" up to
                ' index SplitLimit. Splitter("a b", " ", 4) gives {unset,"a","b","",""}, so
                ' callers can index 1..SplitLimit without bounds checks.
                If SplitLimit > 0 Then
                    curelem = UBound(strarr)

                    If curelem < SplitLimit Then
                        curelem = curelem + 1
                        For cntr = curelem To SplitLimit
                            ReDim Preserve strarr(cntr)
                            strarr(cntr) = ""
                        Next
                    End If
                End If
            End If

            Splitter = strarr
        Catch exp As Exception
            ReDim Preserve strarr(0)
            Splitter = strarr
        End Try
    End Function

    ''' <summary>
    ''' Matches exact enum values only. A combined value such as UpperCase Or Proper hits Case Else
    ''' and returns the text unchanged.
    ''' </summary>
    Public Function FormatText(ByVal TextToFormat As String, ByVal FormatMethod As enmTextFormat) As String
        Select Case FormatMethod
            Case enmTextFormat.LowerCase
                FormatText = Strings.LCase(TextToFormat)
            Case enmTextFormat.UpperCase
                FormatText = Strings.UCase(TextToFormat)
            Case enmTextFormat.Proper
                FormatText = ProperCase(TextToFormat)
            Case enmTextFormat.Espace
                FormatText = EspaceCase(TextToFormat)
            Case Else
                FormatText = TextToFormat
        End Select
    End Function

    ''' <summary>
    ''' Uppercases a character at the start or after whitespace, a line break, "-", ".", "'", "!",
    ''' ":", ";" or ",", and lowercases every other character. "jOHN o'neil-smith" becomes "John
    ''' O'Neil-Smith".
    ''' </summary>
    Private Function ProperCase(ByVal strText As String) As String
        Dim I As String = "", j As String = "", FData As String = ""
        Dim i1 As Integer = 1

        For i1 = i1 To Len(strText)
            I = Mid(strText, i1, 1)

            ' j holds the previous character, and starts as "" so the first character is
            ' capitalised.
            Select Case j
                Case CR, vbCr, vbLf, " ", "-", "."
                    FData = FData & UCase(I)
                Case "'", "!", ":", ";", ","
                    FData = FData & UCase(I)
                Case ""
                    FData = FData & UCase(I)
                Case Else
                    FData = FData & LCase(I)
            End Select

            j = I
        Next

        ProperCase = FData
    End Function

    ''' <summary>
    ''' Trims the text, collapses each run of spaces to one, and inserts a space after ".", ",", a
    ''' non-breaking space, "!", ":" or ";" when the next character is not already a space. "a,b  c"
    ''' becomes "a, b c", and "1.5" becomes "1. 5".
    ''' </summary>
    Private Function EspaceCase(ByVal strText As String) As String
        Dim I As String = "", j As String = ""
        EspaceCase = ""
        strText = Strings.Trim(strText)

        For i1 As UInteger = 1 To Len(strText)
            I = Strings.Mid(strText, i1, 1)

            ' The decision depends on the previous character in j. A space after a space is
            ' dropped, and a space after punctuation is kept as is.
            Select Case j
                Case " "

                    If Not I = " " Then EspaceCase = EspaceCase & I
                Case ".", ",", ChrW(160), "!", ":", ";"

                    If I = " " Then
                        EspaceCase = EspaceCase & I
                    Else
                        EspaceCase = EspaceCase & " " & I
                    End If
                Case Else
                    EspaceCase = EspaceCase & I
            End Select

            j = I
        Next

    End Function

    ''' <summary>
    ''' Removes only one trailing backslash, so "C:\dir\\" becomes "C:\dir\". A Nothing path raises
    ''' NullReferenceException on .Length.
    ''' </summary>
    Function RemoveBackSlash(ByVal sPath As String) As String
        If sPath.Length > 0 Then

            If sPath.EndsWith("\") Then
                sPath = Strings.Left(sPath, sPath.Length - 1)
            End If
        End If
        RemoveBackSlash = sPath
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the HowMuch-th match of FindString, or -1. Direction 0
    ''' searches forward from StartAs with InStr, and any other value searches backward with
    ''' InStrRev. HowMuch of zero or less never matches the counter, so the result is -1.
    ''' </summary>
    Function IndexOfN(ByVal BaseString As String, ByVal FindString As String, _
            Optional ByVal HowMuch As Short = 1, Optional ByVal StartAs As Integer = 1, _
            Optional ByVal CaseSens As Boolean = False, Optional ByVal Direction As Byte = 0, _
            Optional ByVal CompareMode As CompareMethod = CompareMethod.Binary) As Integer
        Dim HaraLimit As Short
        Dim LocalB As String
        Dim LocalF As String
        Dim tmpVal As Integer
        Dim StartAs2 As Integer
        IndexOfN = -1
        On Error GoTo cErr
        ' When the search is case-insensitive, both strings are uppercased before CompareMode is
        ' applied.
        If CaseSens Then
            LocalB = BaseString
            LocalF = FindString
        Else
            LocalB = strings.UCase(BaseString)
            LocalF = strings.UCase(FindString)
        End If
        StartAs2 = StartAs

        ' A backward search with StartAs below 2 uses -1, which makes InStrRev start from the end
        ' of the string.
        If Direction = 1 AndAlso StartAs2 < 2 Then
            StartAs2 = -1
        End If
        IndexOfN = -1

        ' A start beyond the text length returns -1 without searching.
        If Not StartAs2 > strings.Len(LocalB) Then

            If Not IsDBNull(LocalB) Then

                If Not IsDBNull(LocalF) Then

                    If Not LocalB = "" Then

                        ' An empty search string returns -1 rather than a position.
                        If LocalF = "" Then
                            Return IndexOfN
                        End If

                        Do
                            If Direction = 0 Then
                                tmpVal = strings.InStr(StartAs2, LocalB, LocalF, CompareMode)
                            Else
                                tmpVal = strings.InStrRev(LocalB, LocalF, StartAs2, CompareMode)
                            End If

                            If tmpVal > 0 Then
                                HaraLimit = HaraLimit + 1

                                If HaraLimit = HowMuch Then

                                    IndexOfN = tmpVal
                                    Exit Do
                                End If

                                ' A forward search resumes one character after the previous hit,
                                ' so overlapping matches count. In "aaaa", the 2nd "aa" is at 2.
                                If Direction = 0 Then
                                    StartAs2 = tmpVal + 1
                                Else
                                    ' A backward search moves the end limit to one character
                                    ' before the end of the previous match, so overlapping matches
                                    ' are counted in this direction too.
                                    StartAs2 = tmpVal + strings.Len(LocalF) - 2
                                End If
                            Else
                                Exit Do
                            End If
                        Loop
                    End If
                End If
            End If
        End If
' Errors land here, for example InStr rejecting a start of 0, and return -1 because IndexOfN was
' set before the search.
cErr:
        Return IndexOfN
    End Function

    ''' <summary>
    ''' Counts non-overlapping matches as the upper bound of Split. "a,b,c" with "," gives 2, and an
    ''' empty BaseString gives 0 because Split returns a single empty element.
    ''' </summary>
    Function InStrOccurrences(ByVal BaseString As String, ByVal SubString As String, _
       Optional ByVal CaseSensitive As Boolean = True) As Integer
        InStrOccurrences = CInt(IIf(CaseSensitive, UBound(Strings.Split(BaseString, SubString)), _
            UBound(Strings.Split(BaseString.ToUpper, SubString.ToUpper))))
    End Function

    ''' <summary>
    ''' FormatDate compares FormatType against the literals 2 to 5, which equal eMonth, eYear,
    ''' RevDate and RevMonth. NoFormat and eDate both fall to its full-date Case Else.
    ''' </summary>
    Public Enum enmDateFormat As Byte
        NoFormat = 0
        eDate = 1
        eMonth = 2
        eYear = 3
        RevDate = 4
        RevMonth = 5
    End Enum

    ''' <summary>
    ''' FormatDate maps these so that SameType keeps the input style (compact or dotted),
    ''' ReverseType switches it, StrDate always yields compact digits and DotDate always yields a
    ''' dotted form.
    ''' </summary>
    Public Enum enmReturnTypes As Byte
        ReverseType = 0
        SameType = 1
        StrDate = 2
        DotDate = 3
    End Enum

    ''' <summary>
    ''' Accepts compact digits (yyyy, yyyymm, yyyymmdd or ddmmyyyy) or dotted forms (yyyy.mm,
    ''' mm.yyyy, yyyy.mm.dd, dd.mm.yyyy) and rebuilds them according to RetValType and FormatType.
    ''' With CheckDate, values that fail range checks return "". Conversion errors also return ""
    ''' through cErr.
    ''' </summary>
    Function FormatDate(ByVal sDateValue As String, Optional ByVal RetValType As enmReturnTypes = 0, _
        Optional ByVal FormatType As enmDateFormat = 0, Optional ByVal CheckDate As Boolean = False) As String
        Dim tmpDate As String = ""
        Dim OrigDate As String = ""
        Dim DateLen As Integer
        Dim DotPos As Integer = 0
        Dim DotPos2 As Integer = 0

        Dim tmpStrVal As String = ""

        Dim iLeapDays As Integer = 0
        Dim iYear As Short = 0, iMonth As Byte = 0, iDay As Byte = 0, _
            ActWork As Byte = 0
        On Error GoTo cErr

        tmpDate = Strings.Trim(sDateValue)
        DateLen = Strings.Len(tmpDate)
        DotPos = Strings.InStr(1, tmpDate, ".", CompareMethod.Text)

        ' ActWork 1 marks compact input and 0 marks dotted input. StrDate with compact input and
        ' DotDate with dotted input become SameType, so their style is kept. Any other value
        ' besides the three named ones is forced to SameType.
        Select Case RetValType
            Case enmReturnTypes.ReverseType

                If DotPos = 0 Then
                    ActWork = 1
                Else
                    ActWork = 0
                End If

            Case enmReturnTypes.StrDate

                If DotPos = 0 Then
                    ActWork = 1
                    RetValType = enmReturnTypes.SameType
                Else
                    ActWork = 0
                End If

            Case enmReturnTypes.DotDate

                If DotPos = 0 Then
                    ActWork = 1
                Else
                    ActWork = 0
                    RetValType = enmReturnTypes.SameType
                End If

            Case Else

                If DotPos = 0 Then
                    ActWork = 1
                Else
                    ActWork = 0
                End If

                RetValType = enmReturnTypes.SameType
        End Select

        ' Only lengths 4, 6 and 8 are handled for compact input. Every other length returns "".
        If ActWork = 1 Then

            Select Case DateLen
                ' A four-digit year is returned as given, and FormatType is ignored. CheckDate
                ' rejects, by string comparison, anything below "0100".
                Case 4
                    tmpStrVal = tmpDate

                    If Not CheckDate Then Return tmpStrVal

                    If tmpStrVal < "0100" Then Return ""
                    Return tmpStrVal


                Case 6
                    OrigDate = tmpDate

                    If Strings.Left(tmpDate, 4) < "0000" AndAlso Strings.Right(tmpDate, 4) >= "0100" Then
                        tmpDate = Strings.Right(tmpDate, 4) & Strings.Left(tmpDate, 2)
                    End If

                    ' For six digits, the first four are taken as the year and the last two as the
                    ' month. A month outside "01" to "12" returns "".
                    If CheckDate Then

                        If Strings.Left(tmpDate, 4) < "0100" Then Return tmpStrVal
                        If Strings.Right(tmpDate, 2) < "01" Or Strings.Right(tmpDate, 2) > "12" Then Return tmpStrVal
                    End If

                    ' For yyyymm input: eYear gives yyyy; RevMonth gives mmyyyy with SameType and
                    ' "yyyy.mm" otherwise; everything else gives yyyymm with SameType and
                    ' "mm.yyyy" otherwise.
                    Select Case FormatType
                        Case 3
                            tmpStrVal = Strings.Left(tmpDate, 4)
                        Case 5

                            If RetValType = enmReturnTypes.SameType Then

                                If OrigDate = tmpDate Then
                                    tmpStrVal = Strings.Right(tmpDate, 2) & Strings.Left(tmpDate, 4)
                                Else
                                    tmpStrVal = Strings.Right(OrigDate, 2) & Strings.Left(OrigDate, 4)
                                End If

                            Else
                                tmpStrVal = Strings.Left(tmpDate, 4) & "." & Strings.Right(tmpDate, 2)
                            End If

                        Case Else

                            If RetValType = enmReturnTypes.SameType Then

                                If OrigDate = tmpDate Then
                                    tmpStrVal = Strings.Left(tmpDate, 4) & Strings.Right(tmpDate, 2)
                                Else
                                    tmpStrVal = Strings.Left(OrigDate, 4) & Strings.Right(OrigDate, 2)
                                End If

                            Else
                                tmpStrVal = Strings.Right(tmpDate, 2) & "." & Strings.Left(tmpDate, 4)
                            End If
                    End Select

                    Return tmpStrVal
                ' Eight digits leave the Select and continue to the day-level handling below.
                Case 8
                Case Else
                    Return tmpStrVal
            End Select

            OrigDate = tmpDate

            ' Last four digits of 1300 or more can only be a year (a month and day give at most
            ' 1231), so such a day-first value is rearranged into year, month, day order.
            If Strings.Right(tmpDate, 4) >= "1300" Then
                tmpDate = Strings.Right(tmpDate, 4) & Strings.Mid(tmpDate, 3, 2) & Strings.Left(tmpDate, 2)
            End If

            ' CShort or CByte on non-digit text throws, and On Error sends that to cErr, returning
            ' "".
            If CheckDate Then

                iYear = CShort(Strings.Left(tmpDate, 4))
                iMonth = CByte(Strings.Mid(tmpDate, 5, 2))
                iDay = CByte(Strings.Right(tmpDate, 2))


                If iYear < 1300 Then Return tmpStrVal
                If iMonth < 1 Or iMonth > 12 Then Return tmpStrVal

                ' February gets 29 days whenever the year is divisible by 4. The other months use
                ' their fixed lengths.
                Select Case iMonth
                    Case 1, 3, 5, 7, 8, 10, 12
                        iLeapDays = 31
                    Case 4, 6, 9, 11
                        iLeapDays = 30
                    Case Else

                        If (iYear Mod 4 = 0) Then
                            iLeapDays = 29
                        Else
                            iLeapDays = 28
                        End If

                End Select
                If iDay < 1 Or iDay > iLeapDays Then Return tmpStrVal
            End If

            ' tmpDate is now in yyyymmdd order. FormatDate("20231225") with the default
            ' ReverseType keeps that order, because "1225" is below "1300", and reaches Case Else
            ' with a non-SameType value, giving "25.12.2023".
            Select Case FormatType
                Case 3
                    tmpStrVal = Strings.Left(tmpDate, 4)
                Case 2

                    If RetValType = enmReturnTypes.SameType Then

                        If OrigDate = tmpDate Then
                            tmpStrVal = Strings.Left(tmpDate, 4) & Strings.Mid(tmpDate, 5, 2)
                        Else
                            tmpStrVal = Strings.Left(OrigDate, 4) & Strings.Mid(OrigDate, 5, 2)
                        End If

                    Else
                        tmpStrVal = Strings.Mid(tmpDate, 5, 2) & "." & Strings.Left(tmpDate, 4)
                    End If

                Case 5

                    If RetValType = enmReturnTypes.SameType Then

                        If OrigDate = tmpDate Then
                            tmpStrVal = Strings.Mid(tmpDate, 5, 2) & Strings.Left(tmpDate, 4)
                        Else
                            tmpStrVal = Strings.Mid(OrigDate, 5, 2) & Strings.Left(OrigDate, 4)
                        End If

                    Else
                        tmpStrVal = Strings.Left(tmpDate, 4) & "." & Strings.Mid(tmpDate, 5, 2)
                    End If
                Case 4

                    If RetValType = enmReturnTypes.SameType Then

                        If OrigDate = tmpDate Then
                            tmpStrVal = Strings.Right(tmpDate, 2) & Strings.Mid(tmpDate, 5, 2) & Strings.Left(tmpDate, 4)
                        Else
                            tmpStrVal = Strings.Right(OrigDate, 2) & Strings.Mid(OrigDate, 5, 2) & Strings.Left(OrigDate, 4)
                        End If

                    Else
                        tmpStrVal = Strings.Left(tmpDate, 4) & "." & Strings.Mid(tmpDate, 5, 2) & "." & _
                                    Strings.Right(tmpDate, 2)
                    End If
                Case Else

                    If RetValType = enmReturnTypes.SameType Then

                        If OrigDate = tmpDate Then
                            tmpStrVal = Strings.Left(tmpDate, 4) & Strings.Mid(tmpDate, 5, 2) & _
                                        Strings.Right(tmpDate, 2)
                        Else
                            tmpStrVal = Strings.Left(OrigDate, 4) & Strings.Mid(OrigDate, 5, 2) & _
                                        Strings.Right(OrigDate, 2)
                        End If
                    Else
                        tmpStrVal = Strings.Right(tmpDate, 2) & "." & Strings.Mid(tmpDate, 5, 2) & "." & _
                                    Strings.Left(tmpDate, 4)
                    End If
            End Select

        Else
            ' DotPos2 is the second dot, if there is one. One dot means a year and month, and two
            ' dots mean a full date.
            DotPos2 = Strings.InStr(DotPos + 1, tmpDate, ".", CompareMethod.Text)

            ' "yyyy.m", "yyyy.mm", "m.yyyy" and "mm.yyyy" are all 6 or 7 characters long. Other
            ' lengths return "".
            If DotPos2 = 0 Then
                If DateLen < 6 Or DateLen > 7 Then Return tmpStrVal

                If DotPos = 5 Then
                    iYear = CShort(Conversion.Val(Strings.Left(tmpDate, 4)))
                    iMonth = CByte(Conversion.Val(Strings.Mid(tmpDate, 6)))
                Else

                    ' When the dot is not at position 5, exactly four characters must follow it,
                    ' so the year comes last.
                    If (DateLen - DotPos) <> 4 Then Return tmpStrVal
                    iYear = CShort(Conversion.Val(Strings.Mid(tmpDate, DotPos + 1)))
                    iMonth = CByte(Conversion.Val(Strings.Left(tmpDate, DotPos - 1)))
                End If

                If CheckDate Then

                    If iYear < 1300 Then Return tmpStrVal
                    If iMonth < 1 Or iMonth > 12 Then Return tmpStrVal
                End If

                ' Val reads the leading number of each part. FormatDate("3.2024") gives year 2024
                ' and month 3. With ReverseType it reaches Case Else and returns "202403", the
                ' month padded to two digits.
                Select Case FormatType
                    Case 3
                        tmpStrVal = Strings.Format(iYear)
                    Case 5

                        If RetValType = enmReturnTypes.SameType Then
                            tmpStrVal = Strings.Format(iYear) & "." & Strings.Format(iMonth, "00")
                        Else
                            tmpStrVal = Strings.Format(iMonth, "00.") & Strings.Format(iYear)
                        End If
                    Case Else

                        If RetValType = enmReturnTypes.SameType Then

                            If DotPos = 5 Then
                                tmpStrVal = Strings.Format(iYear) & "." & Strings.Format(iMonth, "00")
                            Else
                                tmpStrVal = Strings.Format(iMonth, "00") & "." & Strings.Format(iYear)
                            End If
                        Else
                            tmpStrVal = Strings.Format(iYear) & Strings.Format(iMonth, "00")
                        End If
                End Select
            Else
                ' Full dotted dates are 8 to 10 characters long, from "d.m.yyyy" up to
                ' "dd.mm.yyyy".
                If DateLen < 8 Or DateLen > 10 Then Return tmpStrVal

                If DotPos = 5 Then
                    iYear = CShort(Conversion.Val(Strings.Left(tmpDate, 4)))
                    iMonth = CByte(Conversion.Val(Strings.Mid(tmpDate, DotPos + 1, DotPos2 - DotPos - 1)))
                    iDay = CByte(Conversion.Val(Strings.Mid(tmpDate, DotPos2 + 1)))
                Else

                    ' The day-first form needs exactly four characters after the second dot. The
                    ' year-first form is assumed when the first dot is at position 5.
                    If (DateLen - DotPos2) <> 4 Then Return tmpStrVal
                    iYear = CShort(Conversion.Val(Strings.Mid(tmpDate, DotPos2 + 1)))
                    iMonth = CByte(Conversion.Val(Strings.Mid(tmpDate, DotPos + 1, DotPos2 - DotPos - 1)))
                    iDay = CByte(Conversion.Val(Strings.Left(tmpDate, DotPos - 1)))
                End If

                If CheckDate Then

                    If iYear < 1300 Then Return tmpStrVal
                    If iMonth < 1 Or iMonth > 12 Then Return tmpStrVal

                    Select Case iMonth
                        Case 1, 3, 5, 7, 8, 10, 12
                            iLeapDays = 31
                        Case 4, 6, 9, 11
                            iLeapDays = 30
                        Case Else

                            If (iYear Mod 4 = 0) Then
                                iLeapDays = 29
                            Else
                                iLeapDays = 28
                            End If

                    End Select
                    If iDay < 1 Or iDay > iLeapDays Then Return tmpStrVal
                End If

                ' For example, "5.1.2024" parses to day 5, month 1 and year 2024. With ReverseType
                ' it reaches Case Else and returns "20240105". With SameType it returns
                ' "05.01.2024".
                Select Case FormatType
                    Case 3
                        tmpStrVal = Strings.Format(iYear)
                    Case 5

                        If RetValType = enmReturnTypes.SameType Then
                            tmpStrVal = Strings.Format(iYear) & "." & Strings.Format(iMonth, "00")
                        Else
                            tmpStrVal = Strings.Format(iMonth, "00.") & Strings.Format(iYear)
                        End If
                    Case 2

                        If RetValType = enmReturnTypes.SameType Then
                            tmpStrVal = Strings.Format(iMonth, "00") & "." & Strings.Format(iYear)
                        Else
                            tmpStrVal = Strings.Format(iYear) & Strings.Format(iMonth, "00")
                        End If
                    Case 4

                        If RetValType = enmReturnTypes.SameType Then
                            tmpStrVal = Strings.Format(iYear) & "." & Strings.Format(iMonth, "00") & "." & _
                                        Strings.Format(iDay, "00")
                        Else
                            tmpStrVal = Strings.Format(iDay, "00") & Strings.Format(iMonth, "00") & _
                                        Strings.Format(iYear)
                        End If
                    Case Else

                        If RetValType = enmReturnTypes.SameType Then

                            If DotPos = 5 Then
                                tmpStrVal = Strings.Format(iYear) & "." & Strings.Format(iMonth, "00") & "." & _
                                            Strings.Format(iDay, "00")
                            Else
                                tmpStrVal = Strings.Format(iDay, "00") & "." & Strings.Format(iMonth, "00") & "." & _
                                            Strings.Format(iYear)
                            End If
                        Else
                            tmpStrVal = Strings.Format(iYear) & Strings.Format(iMonth, "00") & Strings.Format(iDay, "00")
                        End If
                End Select
            End If
        End If
' Shared exit for success, early failure and runtime errors. tmpStrVal is "" unless a format was
' built.
cErr:
        Return tmpStrVal
    End Function

    ''' <summary>
    ''' Builds "yyyymmdd", or "dd.mm.yyyy" when DotStyle is set. These are the compact and dotted
    ''' shapes that FormatDate reads.
    ''' </summary>
    Function GetSystemDate(Optional ByVal DotStyle As Boolean = False) As String
        Dim tmpDate As String
        Dim dd As String
        Dim mm As String
        Dim yy As String

        yy = Strings.Format(Year(Now))
        mm = Strings.Format(Month(Now), "00")
        dd = Strings.Format(Microsoft.VisualBasic.Day(Now), "00")

        If DotStyle Then
            tmpDate = dd & "." & mm & "." & yy
        Else
            tmpDate = yy & mm & dd
        End If

        GetSystemDate = tmpDate
    End Function

    ''' <summary>
    ''' Builds "yyyymm", the compact year-month form. GetSystemYear returns the year alone.
    ''' </summary>
    Function GetSystemMonth() As String
        Dim tmpDate As String
        Dim mm As String
        Dim yy As String

        yy = Strings.Format(Year(Now))
        mm = Strings.Format(Month(Now), "00")
        tmpDate = yy & mm
        GetSystemMonth = tmpDate
    End Function

    Public Function GetSystemYear() As String
        GetSystemYear = Strings.Format(Year(Now))
    End Function
#End Region

#Region "!!DGV"
    ''' <summary>
    ''' DoubleBuffered is a protected Control property, so it is set through reflection with the
    ''' NonPublic and Instance flags.
    ''' </summary>
    Public Sub DoubleBufferedDGV(ByRef DGV As DataGridView, Optional ByVal Setting As Boolean = True)
        Dim dgvType As Type = DGV.GetType()
        Dim pi As Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", _
              Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

        pi.SetValue(DGV, Setting, Nothing)
    End Sub

    ''' <summary>
    ''' Adds one read-only text column to DGV for each DataTable column whose "InGrid" extended
    ''' property is true. The column is configured from the keys written by TBL_ExProColumn. Returns
    ''' True when the grid has any columns afterwards, which includes columns it had before. A
    ''' failure part-way leaves the columns added so far in place and returns False.
    ''' </summary>
    Function DGV_CreateColumns(ByRef DTR As DataTable, ByRef DGV As DataGridView, _
        Optional ByVal StandartHeader As Boolean = True) As Boolean
        Dim DC As DataGridViewColumn
        Dim cCnt As Integer
        Dim cnt2 As Integer
        Dim cHdr As DataGridViewCell
        Dim Colval As SqlDbType
        Dim ret As Boolean = False
        Dim ccopy As String()

        On Error GoTo cErr
        DC = Nothing
        cCnt = 0
        cnt2 = 0
        Colval = SqlDbType.NVarChar
        ' A single text-box cell instance is assigned as the cell template of every created
        ' column.
        cHdr = New DataGridViewTextBoxCell
        For Each ci As DataColumn In DTR.Columns

            ' A column never passed through TBL_ExProColumn has no "InGrid" entry; CBool of
            ' Nothing is False, so it is skipped.
            If CBool(ci.ExtendedProperties("InGrid")) Then
                DC = New DataGridViewColumn

                With DC
                    .CellTemplate = cHdr
                    .Name = ci.ColumnName
                    .Visible = CBool(ci.ExtendedProperties("Visible"))
                    ' A width of 0 or less leaves the grid's default column width.
                    If CInt(ci.ExtendedProperties("Pixels")) > 0 Then .Width = CInt(ci.ExtendedProperties("Pixels"))
                    .SortMode = CInt(IIf(CBool(ci.ExtendedProperties("Sorting")), _
                            DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable))
                    .DefaultCellStyle.Format = CStr(ci.ExtendedProperties("Format"))
                    ' Explicit Left/Right/Center settings win. e_Align.None, or any other value,
                    ' picks by data type: strings go left, Int16/Int32/Int64 go centre, and
                    ' everything else, such as decimals and dates, goes right.
                    Select Case ci.ExtendedProperties("Align")
                        Case e_Align.Left
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Case e_Align.Right
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Case e_Align.Center
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case Else

                            Select Case ci.DataType.Name.ToUpper
                                Case "STRING"
                                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                Case "INT16", "INT32", "INT64"
                                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                                Case Else
                                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            End Select
                    End Select

                    ' The padding string is in "L.R.T.B" order, while the Padding constructor
                    ' takes left, top, right, bottom, hence indices 0, 2, 1, 3. Non-numeric parts
                    ' such as the default letters become 0 through Val, and anything other than
                    ' four parts leaves the padding unchanged.
                    ccopy = Strings.Split(CStr(ci.ExtendedProperties("Padding")), ".")
                    If ccopy.Length = 4 Then

                        .DefaultCellStyle.Padding = New System.Windows.Forms.Padding(CInt(Val(ccopy(0))), _
                                            CInt(Val(ccopy(2))), CInt(Val(ccopy(1))), CInt(Val(ccopy(3))))
                    End If
                    ccopy = Strings.Split(CStr(ci.ExtendedProperties("HPadding")), ".")

                    If ccopy.Length = 4 Then
                        .HeaderCell.Style.Padding = New System.Windows.Forms.Padding(CInt(Val(ccopy(0))), _
                            CInt(Val(ccopy(2))), CInt(Val(ccopy(1))), CInt(Val(ccopy(3))))
                    End If

                    .HeaderText = ci.Caption

                    ' Only Center, Right and Left change the header alignment. None keeps the grid
                    ' default.
                    Select Case ci.ExtendedProperties("HAlign")
                        Case e_Align.Center
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case e_Align.Right
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        Case e_Align.Left
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End Select

                    .ReadOnly = True
                    .Frozen = CBool(ci.ExtendedProperties("Frozen"))

                    If CBool(ci.ExtendedProperties("WordWrap")) Then
                        .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    Else
                        .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                    End If

                    .Tag = ci.ExtendedProperties("CyrName")
                End With

                DGV.Columns.Add(DC)
            End If
        Next
        If DGV.Columns.Count <> 0 Then ret = True

cErr:
        Return ret
    End Function

    Public Enum e_Align As Byte
        Left = 0
        Center = 1
        Right = 2
        None = 3
    End Enum

    ''' <summary>
    ''' Records the display settings of an existing column in its ExtendedProperties, for
    ''' DGV_CreateColumns to read. Returns False when the column does not exist or an error occurs.
    ''' </summary>
    Function TBL_ExProColumn(ByRef DTR As DataTable, ByVal ColName As String, _
        Optional ByVal CyrName As String = "", _
        Optional ByVal ColPixels As Short = 0, Optional ByVal ColFormat As String = "", _
        Optional ByVal ColAlign As e_Align = 3, _
        Optional ByVal ColPadding As String = "L.R.T.B", Optional ByVal ColVisible As Boolean = True, _
        Optional ByVal ColInGrid As Boolean = True, Optional ByVal ColSorting As Boolean = True, _
        Optional ByVal ColSortLevel As Byte = 0, Optional ByVal ColSortDir As Byte = 0, _
        Optional ByVal ColExport As Boolean = True, _
        Optional ByVal ColWrapMode As Boolean = False, Optional ByVal ColFrozen As Boolean = False, _
        Optional ByVal HeaderAlign As e_Align = 1, Optional ByVal HeaderPadding As String = "L.R.T.B", _
            Optional ByVal Autoincrement As Boolean = False) As Boolean
        Dim rv As Boolean = False

        On Error GoTo err_0
        If DTR.Columns.Contains(ColName) Then
            With DTR.Columns(ColName)
                ' ExtendedProperties is a hashtable, and Add throws on a key that already exists,
                ' so a second call for the same column jumps to err_0 and returns False before the
                ' AutoIncrement settings are touched.
                .ExtendedProperties.Add("CyrName", CyrName)
                .ExtendedProperties.Add("Pixels", ColPixels)
                ' Stores the column's current MaxLength, which is -1 when no limit is set.
                .ExtendedProperties.Add("Length", .MaxLength)
                .ExtendedProperties.Add("Format", ColFormat)
                .ExtendedProperties.Add("Align", ColAlign)
                .ExtendedProperties.Add("Visible", ColVisible)
                .ExtendedProperties.Add("Sorting", ColSorting)
                .ExtendedProperties.Add("SortLev", ColSortLevel)
                .ExtendedProperties.Add("SortDir", ColSortDir)
                .ExtendedProperties.Add("InGrid", ColInGrid)
                .ExtendedProperties.Add("Export", ColExport)
                .ExtendedProperties.Add("WordWrap", ColWrapMode)
                .ExtendedProperties.Add("Padding", ColPadding)
                .ExtendedProperties.Add("Frozen", ColFrozen)
                .ExtendedProperties.Add("HAlign", HeaderAlign)
                .ExtendedProperties.Add("HPadding", HeaderPadding)

                ' An auto-increment column numbers new rows 1, 2, 3 and so on.
                If Autoincrement Then
                    .DefaultValue = Nothing
                    .AutoIncrement = True
                    .AutoIncrementSeed = 1
                    .AutoIncrementStep = 1
                Else
                    .AutoIncrement = False
                End If
            End With

            rv = True
        End If
err_0:
        Return rv
    End Function

#End Region

#Region "REGION TAGED DATA"
    Public Enum enmCtlNumbers
        EGN = 0
        PersCard = 1
    End Enum

#End Region

#Region "REGION FileSystemIO"
    Public Enum enmFileInfo As Byte
        NameOnly = 1
        ExtentionOnly = 2
        NameAndExtention = 3
        FullPath = 4
        ParentFolderName = 5
        ParentFolderPath = 6
        Version = 7
        Size = 8
        IsReadOnly = 9
    End Enum

    Public Enum enmFolderInfo As Byte
        FolderName = 1
        FullPath = 4
        ParentFolderName = 5
        ParentFolderPath = 6
    End Enum

#End Region

#Region "OTHERS"

    ''' <summary>
    ''' Takes the first IPv4 entry of the host's address list, or an empty string when there is
    ''' none. An address that does not split into four dotted parts,
    ''' such as an IPv6 address, gives an empty string.
    ''' </summary>
    Function GetIP() As String
        ' Name resolution errors are not handled here and reach the caller.
        Dim IPList() As IPAddress = Dns.GetHostAddresses(Dns.GetHostName)
        Dim tmp As String = ""
        For Each ip As IPAddress In IPList
            If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                tmp = ip.ToString
                Exit For
            End If
        Next
        Dim bs() As String = Strings.Split(tmp, ".")

        If Not bs.Length = 4 Then
            tmp = ""
        End If

        Return tmp
    End Function

#End Region
End Module
