' Shows the application's two kinds of user feedback. One is a modal message box (fs_Messages)
' that returns the clicked button. The other is a shared "please wait" overlay (fs_Busy), which is
' either left showing or shown modally for a while. Msg hides the overlay and wait cursor while
' the box is up and puts them back afterwards, so the two never compete on screen. Please rebuilds
' the shared overlay form on every show. PlsWait, DataActionMsg, MsgEx and EHandler only compose
' text and colour and then call Please or Msg, and EHandler also clears the wait cursor through
' WaitCursor.
Imports System.Windows.Forms
Imports System.Drawing

Public Module m_Messages
    ''' <summary>
    ''' Only two numbers exist here: No is 0, and every other member is an alias of Yes, which is 1,
    ''' so comparing against any of the aliases tests the same value.
    ''' </summary>
    Public Enum e_ShowMsg As Byte ''' Result
        No = 0
        Yes = 1
        ''' <summary>
        ''' NOP is 0, like No, and the remaining names below are all 1.
        ''' </summary>
        NOP = No
        OnError = Yes
        Show = Yes
        ShowErrors = Yes
        ShowIfError = Yes
        YesMsg = Yes
        mYes = Yes
    End Enum

    ''' <summary>
    ''' Single overlay shared by the whole module; Please replaces it with a new fs_Busy on each
    ''' show, so any reference to it kept elsewhere goes stale after the next Please call.
    ''' </summary>
    Public fBusy As New fs_Busy()

    ' Query Message Types
    Public Enum MSGT As Byte
        ''' <summary>
        ''' Values match eMsg and enmMsgTypes member for member, 1 to 5 and then 11 to 14, so these
        ''' types convert into one another by number.
        ''' </summary>
        Info = 1
        [Error]
        [Stop]
        Warning
        Success

        ''' <summary>
        ''' Question kinds jump to 11, which leaves 6 to 10 unassigned.
        ''' </summary>
        Question = 11
        QuestionStop
        QuestionGo
        QuestionAll
    End Enum

    ' Message Types
    Public Enum eMsg As Byte
        ''' <summary>
        ''' Same numbers as MSGT and enmMsgTypes, which is the type that Msg and PlsWait actually
        ''' take.
        ''' </summary>
        mInfo = 1
        mError
        mStop
        mWarning
        mSuccess
        mQuestion = 11
        mQuestionStop
        mQuestionGo
        mQuestionAll
    End Enum

    ' Message buttons
    Public Enum MSGB As Byte
        ''' <summary>
        ''' Same 1 to 4 numbering as enmMsgButtons, which Msg takes for its default button.
        ''' </summary>
        BtnNo = 1
        BtnStop
        BtnGo
        BtnYes
    End Enum

    ' Message results
    Public Enum MSGR As Byte
        ''' <summary>
        ''' Same 1 to 4 numbering as eMsgResult and enmMsgResult, which Msg returns.
        ''' </summary>
        No = 1
        [Stop]
        Go
        Yes
    End Enum

    ' Message results
    Public Enum eMsgResult As Byte '''1=No; 2=Stop; 3=Go; 4=Yes
        ''' <summary>
        ''' Underscored copy of MSGR with the values spelled out explicitly.
        ''' </summary>
        _No = 1
        _Stop = 2
        _Go = 3
        _Yes = 4
    End Enum

    ''' Shows a message to the user, centered to the screen
    ''' or to the calling form, with its text, title,
    ''' type of message and buttons,
    ''' and returns the user's choice of button.
    Public Function Msg(ByVal MsgText As String,
    Optional ByVal MsgType As enmMsgTypes = 1,
    Optional ByVal CX_Me As Object = Nothing,
    Optional ByVal CY_Area As ms_GeneralFunctions.enmCenterTo = ms_GeneralFunctions.enmCenterTo.CenterToForm,
    Optional ByVal MsgTitle As String = "",
    Optional ByVal RestoreBusyBar As Boolean = True,
    Optional ByVal RestoreWaitCursor As Boolean = True,
    Optional ByVal MsgIcon As enmMsgTypes = 0,
     Optional ByVal MsgAlign As enmMsgAlign = 2,
    Optional ByVal DefButton As enmMsgButtons = 3,
    Optional ByVal ArrButtons As String = "",
    Optional ByVal ShowOnTop As Boolean = True,
    Optional ByVal ShowInTaskBar As Boolean = False,
    Optional ByVal ButtonsAlign As enmMsgBtnAlign = 0,
    Optional ByVal ColorTheme As enmColorTheme = enmColorTheme.Metalic,
    Optional ByVal DetectURL As Boolean = False) As enmMsgResult
        ' A fresh dialog on each call; it is closed through CloseForm on both the normal path and
        ' the error path.
        Dim TmpMsg As New fs_Messages
        Dim a As enmMsgButtons
        Dim X As Integer
        ' Read before anything changes, so the overlay is only brought back if it was fully opaque
        ' when the call began.
        Dim OldOpac As Double = fBusy.Opacity  ''' Save current values

        ' Only errors raised before the On Error Resume Next further down can reach ErrHandler.
        On Error GoTo ErrHandler
        X = -1
        Dim RestoreWaitCurOFF As Boolean = False
        ' Hiding works by opacity rather than by Close, so the same fBusy instance can reappear
        ' after the dialog closes.
        If RestoreBusyBar = True Then fBusy.Opacity = 0
        If RestoreWaitCursor = True Then
            ' The wait cursor is only remembered for restoring when it was actually showing; with
            ' RestoreWaitCursor False, the cursor is forced to the default and not restored
            ' afterwards.
            If Cursor.Current Is Cursors.WaitCursor Then
                RestoreWaitCurOFF = True
                Cursor.Current = Cursors.Default
            End If
        Else
            Cursor.Current = Cursors.Default
        End If

        ' Runs before the dialog is filled, and the same CX_Me and CY_Area values are then handed
        ' to the form as CX and CY.
        ms_GeneralFunctions.GetRealCenter(CX_Me, CY_Area)
        ' From here on, a failing property or show call is skipped instead of jumping to
        ' ErrHandler, so a failure leaves a as it was, 0 if it was never set.
        On Error Resume Next
        With TmpMsg
            .MsgText = MsgText
            .MsgType = MsgType
            .CX = CX_Me
            .CY = CY_Area
            .DefBtn = DefButton
            .MsgTitle = MsgTitle
            .MsgIcon = MsgIcon
            .MsgAlign = MsgAlign
            .ArrButtons = ArrButtons
            .OnTop = ShowOnTop
            .InTaskBar = ShowInTaskBar
            .BtnAlign = ButtonsAlign
            .ColorTheme = ColorTheme
            .DetectURL = DetectURL

            ' Blocks until the user closes the box, and only then is BtnClicked read as the user's
            ' choice.
            .ShowDialog()
            a = .BtnClicked
        End With

        ' Closed before the overlay is restored, so the overlay never reappears behind a box that
        ' is still open.
        ms_GeneralFunctions.CloseForm(TmpMsg)

        If RestoreBusyBar = True Then
            ' Only full opacity counts: an overlay that was at 0 or half faded stays hidden.
            If OldOpac = 1 Then
                fBusy.Opacity = 1
                System.Windows.Forms.Application.DoEvents()
            End If
        End If

        If CBool(RestoreWaitCurOFF) = True Then Cursor.Current = Cursors.WaitCursor

        Return a

ErrHandler:
        ms_GeneralFunctions.CloseForm(TmpMsg)
        Err.Clear()

        ' Msg is the function's own return variable and is never assigned, so this returns 0, a
        ' value outside enmMsgResult's 1 to 4.
        Return Msg
    End Function


#Region "Please"
    ''' <summary>
    ''' Shows or hides the shared fBusy overlay. WaitInSec 0 leaves it up without blocking, and any
    ''' other value shows it modally, so the call returns only when that dialog closes. Every step
    ''' runs under On Error Resume Next.
    ''' </summary>
    Public Sub Please(Optional ByVal Show As Boolean = False, Optional ByVal Text As String = "",
     Optional ByVal CX_Me As Object = Nothing,
     Optional ByVal CY_Area As ms_GeneralFunctions.enmCenterTo = ms_GeneralFunctions.enmCenterTo.CenterToForm,
     Optional ByVal WaitInSec As Single = 0,
     Optional ByVal ColorTheme As ms_GeneralFunctions.enmColorThemes = ms_GeneralFunctions.enmColorThemes.Blue,
     Optional ByVal OnTop As Boolean = True,
     Optional ByVal EnableWaitCursor As Boolean = True,
     Optional ByVal BorderWidth As Integer = 5,
     Optional ByVal ShowAnimation As Boolean = False,
     Optional ByVal AnimationSpeed As Integer = 35,
     Optional ByVal ShowBoxes As Boolean = False,
     Optional ByVal ShowLines As Boolean = False,
     Optional ByVal FontName As String = "Tahoma",
     Optional ByVal FontSize As Single = 9.75,
     Optional ByVal FontStyle As System.Drawing.FontStyle = System.Drawing.FontStyle.Bold)

        On Error Resume Next

        ' Hiding is by opacity only, and the form stays open until the next show closes and
        ' replaces it.
        If Show = False Then
            fBusy.Opacity = 0
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        ' Show True with empty text does nothing at all, not even the wait cursor.
        If Text = "" Then
            If Show = True Then Exit Sub
        End If

        If EnableWaitCursor = True Then Cursor.Current = Cursors.WaitCursor
        ms_GeneralFunctions.GetRealCenter(CX_Me, CY_Area)

        ' A closed form cannot be shown again, so the old overlay is closed and a fresh one built.
        ' DoEvents lets the close finish first. It is hidden first: Mono ignores the close of a form
        ' that a modal dialog has disabled.
        fBusy.Opacity = 0
        fBusy.Close()
        System.Windows.Forms.Application.DoEvents()
        ' Created with opacity 0 and then configured, so none of the settings below are applied to
        ' a visible form.
        fBusy = New fs_Busy
        fBusy.Opacity = 0
        With fBusy
            .mText = Text
            .m_BCX = CX_Me
            .m_BCY = CY_Area
            .mWait = WaitInSec
            .mTheme = ColorTheme
            .mOnTop = OnTop
            .mBorder = BorderWidth
            .mAnimation = ShowAnimation
            .mSpeed = AnimationSpeed
            .mShowBoxes = ShowBoxes
            .mLinesShow = ShowLines
            .mFontName = FontName
            .mFontSize = FontSize
            .mFontStyle = FontStyle
            System.Windows.Forms.Application.DoEvents()

            ' 0 means modeless, and the overlay stays until Please(False) or PlsDisable hides it;
            ' any other value blocks here in ShowDialog, and mWait carries the seconds to the
            ' form.
            If WaitInSec = 0 Then
                .Show()
            Else
                ' After the modal overlay returns, it is faded out and the cursor reset, so
                ' nothing is left on screen or on the cursor.
                .ShowDialog()
                .Opacity = 0
                Cursor.Current = Cursors.Default
            End If

        End With
        System.Windows.Forms.Application.DoEvents()
        ' Turns off error skipping before returning to the caller.
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Modeless overlay with the c_Please.EnableService text, shown until PlsDisable is called.
    ''' </summary>
    Public Sub PlsEnable(Optional ByVal CX_Me As Object = Nothing,
     Optional ByVal CY_Area As ms_GeneralFunctions.enmCenterTo = ms_GeneralFunctions.enmCenterTo.CenterToForm,
     Optional ByVal OnTop As Boolean = True,
     Optional ByVal ColorTheme As ms_GeneralFunctions.enmColorThemes = ms_GeneralFunctions.enmColorThemes.Blue)
        ' WaitInSec 0 picks the non-blocking Show path in Please.
        Please(True, c_Please.EnableService, CX_Me, CY_Area, 0, ColorTheme, OnTop)
    End Sub

    ''' <summary>
    ''' Hides the overlay without closing it; this is the counterpart to PlsEnable.
    ''' </summary>
    Public Sub PlsDisable()
        Please(False)
    End Sub

    ''' <summary>
    ''' Timed overlay whose colour comes from the message type. The default WaitInSec of 1 means
    ''' Please takes the modal path and this call blocks.
    ''' </summary>
    Public Sub PlsWait(ByVal MsgText As String,
     Optional ByVal MsgType As enmMsgTypes = 1,
     Optional ByVal CX_Me As Object = 0,
     Optional ByVal CY_Area As ms_GeneralFunctions.enmCenterTo = ms_GeneralFunctions.enmCenterTo.CenterToForm,
     Optional ByVal WaitInSec As Single = 1)

        Dim col As ms_GeneralFunctions.enmColorThemes = ms_GeneralFunctions.enmColorThemes.Blue

        ' mError gives Red, mWarning gives Yelow and mSuccess gives Green; mInfo, mStop and all
        ' question types keep Blue.
        Select Case MsgType
            Case enmMsgTypes.mError
                col = ms_GeneralFunctions.enmColorThemes.Red
            Case enmMsgTypes.mWarning
                col = ms_GeneralFunctions.enmColorThemes.Yelow
            Case enmMsgTypes.mSuccess
                col = ms_GeneralFunctions.enmColorThemes.Green
        End Select

        ' Example: PlsWait("Saved", enmMsgTypes.mSuccess) shows a green modal overlay with
        ' WaitInSec 1.
        Please(True, MsgText, CX_Me, CY_Area, WaitInSec, col)
    End Sub
#End Region

#Region "DataActionMsg"
    ''' <summary>
    ''' Objects that DataActionMsg can report on. Values 15 to 20 are the special cases that bring
    ''' their own fixed wording and outcome.
    ''' </summary>
    Public Enum enmDataTypes As Byte
        NoInfo = 0
        Data = 1
        Record = 2
        Records = 3
        Table = 4
        Tables = 5
        Information = 6
        Relation = 7
        Relations = 8
        Index = 9
        Indexes = 10
        PrimaryKey = 11
        PrimaryKeys = 12
        Constraint = 13
        Constraints = 14
        NoInputData = 15
        RequiredInputData = 16
        NoAccessibleRecords = 17
        NoAccessibleData = 18
        NoAccessibleInfo = 19
        NoChangedData = 20
        Change = 21
        Changes = 22
        Document = 23
        Documents = 24
        Query = 25
        Queries = 26
        Report = 27
        Reports = 28
    End Enum

    ''' <summary>
    ''' Operations appended to the DataActionMsg text; there is no member with value 8.
    ''' </summary>
    Public Enum enmOperTypes As Byte
        NOP = 0
        ADD = 1
        [DELETE] = 2
        EDIT = 3
        SAVE = 4
        LOAD = 5
        READ = 6
        COPY = 7
        ''' <summary>
        ''' CREATE has no case in DataActionMsg, so choosing it adds no operation text.
        ''' </summary>
        CREATE = 9
        RENAME = 10
        REFRESH = 11
        WRITE = 12
        SEEK = 13
        INPUT = 14
        EXECUTE = 15
        DONE = 16
        CHANGE = 17
    End Enum

    ''' <summary>
    ''' Outcome of an operation. It selects the subject phrase, the sentence ending and the overlay
    ''' colour in DataActionMsg.
    ''' </summary>
    Public Enum enmSuccess As Byte
        NOP = 0
        YES = 1
        NO = 2
        WARNING = 3
        FULLY_YES = 4
        FULLY_NO = 5
        YES_SUCCESS = 6
        NO_SUCCESS = 7
    End Enum


    ''' <summary>
    ''' Builds a status sentence in three parts: subject, operation and ending. It then shows the
    ''' sentence through Please in green, yellow or red. With the defaults this is
    ''' c_DataTypes.Record &amp; c_OperTypes.SaveRecord &amp; "." in green, shown modally.
    ''' </summary>
    Public Sub DataActionMsg(
     Optional ByVal DataType As enmDataTypes = 2,
     Optional ByVal OperType As enmOperTypes = 4,
     Optional ByVal Success As enmSuccess = 1,
     Optional ByVal WaitInSec As Single = 1,
     Optional ByVal CX_Me As Object = Nothing,
     Optional ByVal CY_Area As ms_GeneralFunctions.enmCenterTo = ms_GeneralFunctions.enmCenterTo.CenterToForm)

        ' This local string hides the Msg function inside this sub.
        Dim Msg As String = ""

        ''' Real Data Object
        Select Case DataType
            ' YES, FULLY_YES and YES_SUCCESS pick the positive phrase, and every other outcome,
            ' NOP included, picks the No phrase. NoInfo, Relation(s), Index(es), PrimaryKey(s) and
            ' Constraint(s) match no case, so for them the subject stays empty.
            Case enmDataTypes.Data
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Data
                    Case Else
                        Msg = c_DataTypes.NoData
                End Select
            Case enmDataTypes.Record
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Record
                    Case Else
                        Msg = c_DataTypes.NoRecord
                End Select
            Case enmDataTypes.Records
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Records
                    Case Else
                        Msg = c_DataTypes.NoRecords
                End Select
            Case enmDataTypes.Table
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Table
                    Case Else
                        Msg = c_DataTypes.NoTable
                End Select
            Case enmDataTypes.Tables
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Tables
                    Case Else
                        Msg = c_DataTypes.NoTables
                End Select
            Case enmDataTypes.Information
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Information
                    Case Else
                        Msg = c_DataTypes.NoInformation
                End Select
            Case enmDataTypes.Change
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Change
                    Case Else
                        Msg = c_DataTypes.NoChange
                End Select
            Case enmDataTypes.Changes
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Changes
                    Case Else
                        Msg = c_DataTypes.NoChanges
                End Select
            Case enmDataTypes.Document
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Document
                    Case Else
                        Msg = c_DataTypes.NoDocument
                End Select
            Case enmDataTypes.Documents
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                     enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Documents
                    Case Else
                        Msg = c_DataTypes.NoDocuments
                End Select
            Case enmDataTypes.Query
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Query
                    Case Else
                        Msg = c_DataTypes.NoQuery
                End Select
            Case enmDataTypes.Queries
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                     enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Queries
                    Case Else
                        Msg = c_DataTypes.NoQueries
                End Select
            Case enmDataTypes.Report
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Report
                    Case Else
                        Msg = c_DataTypes.NoReport
                End Select
            Case enmDataTypes.Reports
                Select Case Success
                    Case enmSuccess.YES, enmSuccess.FULLY_YES,
                      enmSuccess.YES_SUCCESS
                        Msg = c_DataTypes.Reports
                    Case Else
                        Msg = c_DataTypes.NoReports
                End Select

            ''' Special Data Objects
            Case enmDataTypes.NoInputData
                ' The special types override both Success and OperType, so whatever the caller
                ' passed, no operation text is added and the colour is forced to red (NO) or
                ' yellow (WARNING).
                Msg = c_DataTypes.NoInputData
                Success = 2 '''enmSuccess.NO
                OperType = 0 '''enmOperTypes.NOP
            Case enmDataTypes.RequiredInputData
                Msg = c_DataTypes.RequiredInputData
                Success = 2 '''enmSuccess.NO
                OperType = 0 '''enmOperTypes.NOP
            Case enmDataTypes.NoAccessibleData
                Msg = c_DataTypes.NoAccessibleData
                Success = 3 '''enmSuccess.WARNING
                OperType = 0 '''enmOperTypes.NOP
            Case enmDataTypes.NoAccessibleInfo
                Msg = c_DataTypes.NoAccessibleInfo
                Success = 3 '''enmSuccess.WARNING
                OperType = 0 '''enmOperTypes.NOP
            Case enmDataTypes.NoAccessibleRecords
                Msg = c_DataTypes.NoAccessibleRecords
                Success = 3 '''enmSuccess.WARNING
                OperType = 0 '''enmOperTypes.NOP
            Case enmDataTypes.NoChangedData
                Msg = c_DataTypes.NoChangedData
                Success = 3 '''enmSuccess.WARNING
                OperType = 0 '''enmOperTypes.NOP
        End Select

        ' NOP, CREATE and any unlisted value append nothing here.
        Select Case OperType
            Case enmOperTypes.ADD
                ' The phrase family depends on DataType: Record and Document use the Record forms;
                ' Table, Information, Change, Query and Report use the plain forms.
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.AddRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Add
                    ' All plural types, Data, and types unmatched above fall here and use the Data
                    ' forms. For example, Records with DELETE and NO gives NoRecords & DeleteData
                    ' & ".", shown in red.
                    Case Else
                        Msg &= c_OperTypes.AddData
                End Select
            Case enmOperTypes.DELETE
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.DeleteRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Delete
                    Case Else
                        Msg &= c_OperTypes.DeleteData
                End Select
            Case enmOperTypes.EDIT
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.EditRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Edit
                    Case Else
                        Msg &= c_OperTypes.EditData
                End Select
            Case enmOperTypes.SAVE
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.SaveRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Save
                    Case Else
                        Msg &= c_OperTypes.SaveData
                End Select
            Case enmOperTypes.LOAD
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.LoadRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Load
                    Case Else
                        Msg &= c_OperTypes.LoadData
                End Select
            Case enmOperTypes.READ
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.ReadRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Read
                    Case Else
                        Msg &= c_OperTypes.ReadData
                End Select
            Case enmOperTypes.COPY
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.CopyRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Copy
                    Case Else
                        Msg &= c_OperTypes.CopyData
                End Select
            Case enmOperTypes.RENAME
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.RenameRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Rename
                    Case Else
                        Msg &= c_OperTypes.RenameData
                End Select
            Case enmOperTypes.REFRESH
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.RefreshRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Refresh
                    Case Else
                        Msg &= c_OperTypes.RefreshData
                End Select
            Case enmOperTypes.WRITE
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.WriteRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Write
                    Case Else
                        Msg &= c_OperTypes.WriteData
                End Select
            Case enmOperTypes.SEEK
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.SeekRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Seek
                    Case Else
                        Msg &= c_OperTypes.SeekData
                End Select
            Case enmOperTypes.INPUT
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.InputRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Input
                    Case Else
                        Msg &= c_OperTypes.InputData
                End Select
            Case enmOperTypes.EXECUTE
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.ExecuteRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Execute
                    Case Else
                        Msg &= c_OperTypes.ExecuteData
                End Select
            Case enmOperTypes.DONE
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.DoneRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Done
                    Case Else
                        Msg &= c_OperTypes.DoneData
                End Select
            Case enmOperTypes.CHANGE
                Select Case DataType
                    Case enmDataTypes.Record, enmDataTypes.Document
                        Msg &= c_OperTypes.ChangeRecord
                    Case enmDataTypes.Table, enmDataTypes.Information, enmDataTypes.Change, enmDataTypes.Query, enmDataTypes.Report
                        Msg &= c_OperTypes.Change
                    Case Else
                        Msg &= c_OperTypes.ChangeData
                End Select
        End Select

        ' FULLY_NO and FULLY_YES end with NotSaved, YES_SUCCESS and NO_SUCCESS end with
        ' HasSuccess, and the rest end with a plain full stop.
        If Success = enmSuccess.FULLY_NO OrElse Success = enmSuccess.FULLY_YES Then
            Msg &= c_DataActionMsg.NotSaved

        ElseIf Success = enmSuccess.YES_SUCCESS OrElse Success = enmSuccess.NO_SUCCESS Then
            Msg &= c_DataActionMsg.HasSuccess
        Else
            Msg &= "."
        End If

        ' The colour follows the final Success value, after any override by the special types.
        ' NoChangedData, for example, ends up yellow with the text c_DataTypes.NoChangedData &
        ' ".".
        Select Case Success
            Case enmSuccess.YES, enmSuccess.FULLY_YES,
              enmSuccess.YES_SUCCESS
                Please(True, Msg, CX_Me, CY_Area, WaitInSec, ms_GeneralFunctions.enmColorThemes.Green)
            Case enmSuccess.WARNING
                Please(True, Msg, CX_Me, CY_Area, WaitInSec, ms_GeneralFunctions.enmColorThemes.Yelow)
            ' NOP, NO, FULLY_NO and NO_SUCCESS are all shown in red.
            Case Else
                Please(True, Msg, CX_Me, CY_Area, WaitInSec, ms_GeneralFunctions.enmColorThemes.Red)
        End Select
    End Sub
#End Region

#Region "MsgEx"
    ''' <summary>
    ''' Message kinds accepted by Msg and PlsWait; Msg's default MsgType of 1 is mInfo.
    ''' </summary>
    Public Enum enmMsgTypes As Byte
        mInfo = 1
        mError
        mStop
        mWarning
        mSuccess
        mQuestion = 11
        mQuestionStop
        mQuestionGo
        mQuestionAll
    End Enum

    Public Enum enmMsgButtons As Byte
        mBtnNo = 1
        mBtnStop
        mBtnGo
        mBtnYes
    End Enum

    ''' <summary>
    ''' Button the user clicked, as returned by Msg. A return of 0 from Msg is not one of these
    ''' members.
    ''' </summary>
    Public Enum enmMsgResult As Byte
        mNo = 1
        mStop
        mGo
        mYes
    End Enum

    ''' <summary>
    ''' Msg defaults to 2, which is mCenter.
    ''' </summary>
    Public Enum enmMsgAlign As Byte
        mLeft = 0
        mRight
        mCenter
    End Enum

    Public Enum enmMsgBtnAlign As Byte
        mCenter = 0
        mJustify
    End Enum

    ''' <summary>
    ''' Short form of Msg with fixed choices. The box is centred and on top, it stays out of the
    ''' taskbar, its default button is mBtnGo, and it restores the overlay and the cursor.
    ''' </summary>
    Public Function MsgEx(ByVal MsgText As String,
     Optional ByVal MsgType As enmMsgTypes = 1,
     Optional ByVal CX_Me As Object = 0,
     Optional ByVal CY As Integer = 0,
     Optional ByVal MsgTitle As String = "",
     Optional ByVal ColorTheme As enmColorTheme = enmColorTheme.Metalic) As enmMsgResult

        ' CY is passed as the enmCenterTo argument and is converted by number, so 0 selects
        ' whichever enmCenterTo member has value 0.
        Dim Result As enmMsgResult = Msg(MsgText, MsgType, CX_Me, CY, MsgTitle, True, True, 0, enmMsgAlign.mCenter, enmMsgButtons.mBtnGo, "", True, False, 0, ColorTheme)

        Return Result

    End Function
#End Region

#Region "Global Error Handler"
    ''' <summary>
    ''' Builds one sentence from an optional procedure name, an application ("owner") error and a
    ''' system error, and shows it as an mError box through MsgEx. If every part is empty or zero,
    ''' nothing is shown, but the cursor is still reset.
    ''' </summary>
    Public Sub EHandler(
    Optional ProcName As String = Nothing,
    Optional OwnerErr As Integer = Nothing,
    Optional OwnerDesc As String = "",
    Optional SysErr As Integer = Nothing,
    Optional SysDesc As String = "",
    Optional CX_Me As Object = 0,
     Optional CY As Integer = 0, ''' (enmCenterTo), 
    Optional Title As String = "",
    Optional ColorTheme As enmColorTheme = enmColorTheme.Metalic)

        ' Set when an owner code or description was given, so that the system part is joined to
        ' the text with a "but" connector.
        Dim Owner As Boolean
        Dim Msg As String = ""

        ' Clears the pending VB error first, so the caller's Err state does not carry past this
        ' handler.
        Err.Clear()
        If ProcName Is Nothing Then ProcName = ""

        ' Without a procedure name, the owner and system branches below replace Msg instead of
        ' appending to it.
        If ProcName.Length > 0 Then Msg = c_EHandler.CallProcThrow & ProcName

        ' Owner code 0 with no description adds nothing and leaves Owner False.
        If OwnerErr = 0 Then
            If OwnerDesc.Length > 0 Then
                Owner = True
                If ProcName.Length = 0 Then
                    Msg = OwnerDesc
                Else
                    Msg &= c_EHandler.And_ & OwnerDesc
                End If
            End If
        Else
            ' Example: OwnerErr 3 with no procedure and no description gives c_EHandler.Owner &
            ' "3" & ":" & ".".
            Owner = True
            If ProcName.Length = 0 Then
                Msg = c_EHandler.Owner & Format(OwnerErr, "") & ":"
                If OwnerDesc.Length = 0 Then
                    Msg &= "."
                Else
                    Msg &= c_EHandler.OwnerError & OwnerDesc
                End If
            Else
                Msg &= c_EHandler.And_ & Format(OwnerErr, "")
                If OwnerDesc.Length = 0 Then
                    Msg &= "."
                Else
                    Msg &= c_EHandler.ButError & OwnerDesc
                End If
            End If
        End If

        ' System code 0 with no description adds nothing.
        If SysErr = 0 Then
            If SysDesc.Length > 0 Then
                If Owner = True Then
                    Msg &= c_EHandler.ButSystem & SysDesc
                ElseIf ProcName.Length = 0 Then
                    Msg = c_EHandler.SystemError & SysDesc
                Else
                    Msg &= c_EHandler.ButSystemError & SysDesc
                End If
            End If
        Else
            ' Example: SysErr 5 with SysDesc "bad" and no procedure or owner gives
            ' c_EHandler.SystemException & "5" & c_EHandler.ButError & "bad".
            If Owner = True Then
                Msg &= c_EHandler.ButSystemException & Format(SysErr, "")
                If SysDesc.Length = 0 Then
                    Msg &= "."
                Else
                    Msg &= c_EHandler.ButError & SysDesc
                End If
            ElseIf ProcName.Length = 0 Then
                If SysDesc.Length = 0 Then
                    Msg = c_EHandler.SystemException & Format(SysErr, "") & "."
                Else
                    Msg = c_EHandler.SystemException & Format(SysErr, "") & c_EHandler.ButError & SysDesc
                End If
            Else
                ' This branch appends ButError even when SysDesc is empty, so the text then ends
                ' with the connector.
                Msg &= c_EHandler.ButIn & Format(SysErr, "") & c_EHandler.ButError & SysDesc
            End If

        End If

        ' The default cursor is restored before the box opens, whether or not a box is shown.
        WaitCursor(False)

        ' Here, Msg is the local string, not the Msg function.
        If Msg.Length > 0 Then MsgEx(Msg, enmMsgTypes.mError, CX_Me, CY, Title, ColorTheme)

    End Sub
#End Region

#Region "WaitCursor"
    ''' <summary>
    ''' Sets only the current cursor, with no memory of the previous one; EHandler calls it with
    ''' False.
    ''' </summary>
    Public Sub WaitCursor(ByVal Enable As Boolean)
        If Enable Then
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = Cursors.Default
        End If
    End Sub
#End Region

End Module
