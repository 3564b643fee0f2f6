' Sends the current user's pending books to the server one at a time. It reads the user's unsent
' rows from AllBooks and lets the user choose which to send. For each chosen book it finds the
' file through a local XML map of book IDs to file paths, or by asking with a file dialog, then
' stores a checksum name on the row and uploads the file inside one transaction per book. The XML
' map is loaded or built first, updated when a new path is chosen, and written back at the end
' only if it changed. Whatever the outcome, a setting records whether unsent rows remain and the
' book grid is reloaded.
Imports System.Data.SqlClient

Partial Public Class f_000_Main
    Inherits RForm


    ''' <summary>
    ''' הכנסת ספרים לאנגין
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnSend_Click(sender As System.Object, e As System.EventArgs) Handles btnSend.Click

        'יצירת משתנים שישמשו את הפונקציה
        Dim TransS As SqlTransaction = Nothing
        Dim Trusers As DataTable = Nothing
        Dim DTTmp As DataTable = Nothing
        Dim DTbooks As DataTable = Nothing
        ' Set once any book gets a new file path in the XML map; the map is written back to disk
        ' only when this is True.
        Dim SomeThinkToUpdate As Boolean = False
        Dim r As Integer
        Dim sClient, sFullUserName, sIP, sFullBkName, sFile, sMacAddress As String
        Dim nUserID, nBookID, nBookType, nFileSize, nRowCnt, ii, iiGood, iiBad, ArrIdx As Integer
        Dim ErrNum, nType As Integer
        Dim sErr As String
        Dim drr() As DataRow
        Dim drrTmp As DataRow
        Dim ofd As OpenFileDialog
        Dim sFrom, sBookName, sFileNameBy As String
        '--- טעינת הטבלאות של הGRID והקובץ

        On Error GoTo Herr
        ' Stops the checker first, so that it does not recolour the buttons while the dialogs and
        ' message boxes below pump messages; the list reloaded at the end starts it again.
        tmrChecker.Stop()

        sClient = "" : nBookType = 0 : nBookID = 0 : sFullBkName = "" : sBookName = "" : sIP = "" : sMacAddress = "" : sFullUserName = ""
        iiGood = 0 : iiBad = 0
        ofd = New OpenFileDialog
        sFile = "" : nUserID = 0 : ii = 0 : drr = Nothing : drrTmp = Nothing : ArrIdx = 0
        sFrom = "" : nType = 0 : nFileSize = 0 : nRowCnt = 0

        '-- העברה של הספרים שאושרו לCLIENT
        sFileNameBy = StartPath + gs_BooksBindingXMLfileName
        Dim DSBooks As DataSet = Nothing
        Dim sDesc As String
        Dim nRes As Integer
        Dim IfInfo As IO.FileInfo
        Dim sBKSize As String
        Dim i As Integer
        Dim sChksum, sBookFileName, sMaxSizeMsg As String

        ' A saved map is read together with its schema, so the primary key and column types come
        ' back as they were written; otherwise an empty table with the same two columns is built.
        If FileExists(sFileNameBy) Then
            '-- אם יש כבר חתום כבר קיים אז רק צריך לפתוח אותו ולעדכן.
            DSBooks = New DataSet(gs_BooksBindingXMLfileName)
            DSBooks.ReadXml(sFileNameBy, XmlReadMode.ReadSchema)
        Else '-- לא קיים הקובץ. צריך ליצור את הטבלה שהוא מכיל. 
            DSBooks = New DataSet(gs_BooksBindingXMLtblName)
            DTbooks = New DataTable(gs_BooksBindingXMLTable)
            DGV_AddColumnEx(DTbooks, "BgBk-BookID", gs_BookIDCaption, SqlDbType.Int, 20, 0, True, True, 100, eDGV_ColType.ctNumber, eDGV_Align.alCenter)
            DGV_AddColumnEx(DTbooks, _
                                      "BgBk-BookFileName", _
                                      gs_BookFileNameCaption, _
                                      SqlDbType.NVarChar, _
                                      500, "", True, True, 500, eDGV_ColType.ctFilePath, eDGV_Align.alCenter)
            ' The book ID is the primary key, so the map holds at most one file path per book.
            SetPrimaryKeyAndSort(DTbooks, "BgBk-BookID", "")

            DSBooks.Tables.Add(DTbooks)
            Application.DoEvents()
        End If

        Call PlsEnable(Me)
        If OpenDataBase(Me) Then

            ' Discards pooled connections so the work below does not run on a connection left over
            ' from earlier calls.
            SqlConnection.ClearPool(DB)
            SqlConnection.ClearAllPools()

            CloseTable(Trusers)
            ' Lists only rows owned by the logged-in user that have send type 0 and are not yet
            ' confirmed; the position of each row in this result is the index used for the
            ' selection flags below.
            sTmp = " SELECT" _
                  & " BookID, BookInternID, " _
                  & " BookSendData, BookFileType, BookSendType, BookOwner" _
                  & " FROM AllBooks" _
                  & " WHERE (BookSendType = 0)" _
                  & " AND (BookConfirmSend = 0)" _
                  & " AND (BookOwner = " & UserID.ToString & ")" _
                  & ""

            If Not OpenTable(Trusers, sTmp, e_ShowMsg.Show, Me) Then GoTo Herr
            r = Trusers.Rows.Count
            nRowCnt = r
            ' With no rows the code jumps to Herr with no error set, so no error message appears
            ' and only cleanup, the saved state and the grid reload run.
            If r = 0 Then
                MsgEx("אין ספרים להעברה ב - Binding" & vbCrLf & vbCrLf & "המערכת תעביר ספרים רק אם" & vbCrLf & "אתה היחידים אשר מעלה ספרים אל השרת", 
                      enmMsgTypes.mWarning, Me)
                GoTo Herr
            End If

            Call PlsDisable()

            ' The result is read as one flag per row index of Trusers; Nothing ends the routine
            ' without sending and marks the state as still having pending rows whenever the list
            ' was not empty.
            Dim b = SelectBookForSend(Trusers, r)
            If b Is Nothing Then
                nRowCnt = Trusers.Rows.Count : GoTo SaveState
            End If

            '--- העברת הספרים שאושרו מהserver לParent
            '-- כמות ספרים שיש להעביר
            r = r - 1

            For i = 0 To r

                ' Any runtime error while reading this book's row skips straight to the next book
                ' instead of stopping the loop.
                On Error GoTo FinishWithTheBook

                If b(i) = False Then GoTo FinishWithTheBook

                Application.DoEvents()

                With Trusers.Rows(i)

                    sClient = CStr(.Item(gs_AllBooks_Client)) : nBookID = CInt(.Item(gs_AllBooks_BookID)) : nBookType = CInt(.Item(gs_AllBooks_BookSendType))
                    ' Rows whose client value equals the current user name are skipped.
                    If UserName = sClient Then GoTo FinishWithTheBook
                    ' sMacAddress takes the row's file-type column, and it is later compared with
                    ' the extension of the chosen file.
                    sIP = .Item(gs_AllBooks_IP).ToString.Trim : sMacAddress = .Item(gs_AllBooks_FileType).ToString
                    sFullUserName = CStr(.Item(gs_AllBooks_FullUserName))
                    sFullBkName = sFullUserName + gs_Kav + .Item(gs_AllBooks_BookInternID) _
                    + IIf(sIP = "", "", gs_aroba + sIP + gs_Kav + .Item(gs_AllBooks_CompName))

                    sBookName = CStr(.Item(gs_AllBooks_BookName))
                End With
                '----------------------------------------------------------------------
                IfInfo = Nothing
                sFile = ""
                ' Looks up a remembered path for this book; the path is used only if the file
                ' still exists, otherwise the user is asked for one.
                drr = DSBooks.Tables(gs_BooksBindingXMLTable).Select(gs_BooksBindingXMLTableColBookID & "=" & nBookID.ToString)
                If drr.Length > 0 Then
                    sFile = drr(0).Item(gs_BooksBindingXMLTableColFileSource)
                    If FileExists(sFile) Then
                        IfInfo = New IO.FileInfo(sFile)
                        nFileSize = CInt(IfInfo.Length)
                    Else
                        sFile = ""
                    End If
                End If

                If sFile = "" Then

' The extension checks below jump back here when the user chooses to pick a different file.
getOldFileName:

                    sFile = ""
                    Call Please(True, gs_LookingFor & vbCrLf & gs_Title & sFullBkName & vbCrLf & vbCrLf _
                                & gs_Extension & sMacAddress & vbCrLf _
                                & gs_BId & sClient & ".", Me, enmCenterTo.CenterToScreen)
                    With ofd
                        .ShowHelp = False
                        .InitialDirectory = ""
                        .Filter = gs_AllFiles
                        .FilterIndex = 1
                        .Title = gs_ChoosForMe_FileBook
                        Select Case .ShowDialog(Me)
                            Case Windows.Forms.DialogResult.OK
                                sFile = .FileName
                                ' Cancelling the dialog, an empty name or a zero-length file ends
                                ' the whole run, not just this book, and goes straight to the
                                ' summary.
                                If sFile.Length = 0 Then GoTo EndOfBooks
                            Case Else
                                GoTo EndOfBooks
                        End Select
                    End With
                    IfInfo = New IO.FileInfo(sFile)
                    nFileSize = CInt(IfInfo.Length)
                    If nFileSize = 0 Then GoTo EndOfBooks

                    'בדיקה אם זה באמת הקובץ שהראו לי להעביר
                    nType = InStrRev(sFile, ".")
                    If nType = 0 Then
                        If MsgEx(gs_FileExtAbsent, enmMsgTypes.mQuestion, Me) <> 0 Then GoTo getOldFileName
                        GoTo FinishWithTheBook
                    Else
                        sTmp = Mid$(sFile, nType + 1).ToLower
                        ' The comparison ignores case, so "PDF" matches a stored "pdf"; on a
                        ' mismatch, answering yes returns to the dialog and any other answer skips
                        ' the book.
                        If sTmp <> sMacAddress.ToLower Then
                            If MsgEx(gs_UserRequiredFile1 & sMacAddress.ToUpper & gs_IsNotLikeYourFile & _
                                     sTmp.ToUpper & gs_ContinueEd, enmMsgTypes.mQuestion, Me) = enmMsgResult.mYes Then GoTo getOldFileName
                            GoTo FinishWithTheBook
                        End If
                    End If

                    If MaxBookSize > 0 Then
                        ' MaxBookSize is counted in millions of bytes: with a limit of 5, a
                        ' 6,200,000-byte file is over 5,000,000 and is refused, while 0 or less
                        ' turns the check off.
                        If nFileSize > (MaxBookSize * 1000000) Then
                            sMaxSizeMsg = gs_MaxSizeIs & MaxBookSize.ToString & gs_Mega
                            If sTmp = gs_HebTranslation1_QNotTrns Then sMaxSizeMsg = sMaxSizeMsg & gs_HebTranslation2_QNotTrns
                            MsgEx(sMaxSizeMsg, enmMsgTypes.mWarning, Me) : GoTo FinishWithTheBook
                        End If
                    End If

                    SomeThinkToUpdate = True
                    ' The chosen path is stored, or replaces the old one, so the next run finds
                    ' the file without asking.
                    With DSBooks.Tables(gs_BooksBindingXMLTable)
                        drr = .Select(gs_BooksBindingXMLTableColBookID & "=" & nBookID.ToString)
                        If drr.Length = 0 Then
                            drrTmp = .NewRow
                            drrTmp.Item(gs_BookIDCaption) = nBookID
                            drrTmp.Item(gs_BooksBindingXMLTableColFileSource) = sFile
                            .Rows.Add(drrTmp)
                        Else
                            With drr(0)
                                .BeginEdit()
                                .Item(gs_BooksBindingXMLTableColFileSource) = sFile
                                .EndEdit()
                            End With
                        End If
                    End With

                End If

                '-----------------------------------------------------
                ' מתקבל 0.0 מגה
                '-----------------------------------------------------
                sBKSize = Format(nFileSize / 1000000, gs_Format0Point00)

                'עכשיו נותן לו להעביר לאיפה הוא רוצה
                Call Please(False)
                Call Please(True, gs_WhereToSend1 & sBookName & gs_WhereToSend2 & _
                            sBKSize & gs_WhereToSend3 & sClient & gs_WhereToSend4, Me)

                sBookFileName = FormatToFileName(sFullUserName & gs_Comment & sBookName)
                ' An empty file name is handled as an internal failure, so it is counted as failed
                ' and the transaction, if open, is rolled back.
                If sBookFileName.Length = 0 Then MsgEx(gs_EmptyStr_QNotTrns, enmMsgTypes.mWarning, Me) : GoTo InternalErr


                ' The checksum name joins PartCompName, the current UTC file time, the book file
                ' name, the optional IP part and the file type, so two sends of the same book at
                ' different moments get different names.
                sChksum = PartCompName + DateTime.Now.ToFileTimeUtc.ToString + " " + sBookFileName + IIf(sIP = "", "", gs_aroba & sIP) + "." + sMacAddress

                ' The checksum written to AllBooks stays uncommitted until the upload below is
                ' confirmed, so a failed upload leaves the row as it was.
                TransS = DB.BeginTransaction

                On Error GoTo InternalErr
                sTmp = "SELECT" _
                      & " BookID , BookSendChkSum" _
                      & " FROM AllBooks" _
                      & " WHERE " _
                      & " (BookSendType = " & nBookType.ToString & ")" _
                      & " AND (BookOwner = " & UserID.ToString & ")" _
                      & " AND BookID = " & nBookID.ToString

                ' Re-reads the row inside the transaction with the same filters used for the list;
                ' if the row is gone, the book is reported as not found and rolled back.
                If Not OpenTable(DT, sTmp, e_ShowMsg.Show, Me, , TransS) Then GoTo InternalErr

                If DT.Rows.Count = 0 Then MsgEx(gs_BookNotFound, enmMsgTypes.mWarning, Me) : GoTo InternalErr

                DT.TableName = gs_AllBooks

                With DT.Rows(0)
                    .BeginEdit()
                    .Item(gs_AllBooks_BookSendChkSum) = sChksum
                    .EndEdit()
                End With

                ' Saved through the query it was read with: DT holds only these two columns.
                If Not UpdateTable(DT, sTmp, e_ShowMsg.Show, Me, , TransS) Then GoTo InternalErr

                CloseTable(DT)

                ' The result is compared with the file size: 0 counts as a failed upload, and any
                ' other different value removes the uploaded copy before the rollback.
                nRes = UploadBook(sFile, sChksum)

                If nRes = 0 Then GoTo InternalErr
                If nFileSize <> nRes Then
                    Call DeleteBook(sChksum)
                    MsgEx(gs_FileExist1 & sFile & gs_FileExist2, enmMsgTypes.mWarning, Me)
                    GoTo InternalErr
                End If

                '-- אם הגיע עד כאן אז הכל תקין.
                TransS.Commit()

                '-- הפקת הלוג
                '-- קודם כל מקבל את העת
                Call GetDateAndTime() : Call SaveLog(2, ServerDateAndTime, sClient, sBookName, sFullUserName, sIP, sMacAddress, sFile)

                iiGood += 1 : ii += 1
                Call Please(False)
                Call Please(True, gs_SendingSuccess, Me, , 1, enmColorThemes.Green)
                GoTo FinishWithTheBook

InternalErr:
                ' The error number and text are saved before the handler is reset, since the reset
                ' clears them.
                sDesc = Err.Description : ErrNum = Err.Number

                On Error GoTo -1
                On Error Resume Next
                ' Resume Next keeps the cleanup going even if closing the table or rolling back
                ' raises a new error.
                CloseTable(DT) : If TransS IsNot Nothing Then TransS.Rollback()
                Call Please(False)
                iiBad += 1
                sTmp = gs_ErrInternal & sClient & ", " & sFullBkName & gs_ErrInternal_GotErr & ErrNum.ToString & "."
                MsgEx(sTmp, enmMsgTypes.mStop, Me, , gs_NotSucess, enmColorTheme.Metalic)
                On Error GoTo Herr
                GoTo FinishWithTheBook

FinishWithTheBook:
                ' Resets the active error so that the next book's On Error GoTo FinishWithTheBook
                ' can trap a new error; without it a second error would not be caught by that
                ' handler.
                On Error GoTo -1

            Next i

EndOfBooks:
            On Error Resume Next

            Call PlsDisable()
            ' The summary picks singular or plural wording: for example 2 sent and 1 failed gives
            ' the plural success text followed by the single-failure text.
            If iiGood = 0 Then
                sTmp = gs_noBooksTrasfer
            ElseIf iiGood = 1 Then
                sTmp = iiGood.ToString & gs_aBookTransfer
            Else
                sTmp = iiGood.ToString & gs_SuccessBooksTransfer
            End If

            If iiBad = 0 Then
                sTmp = sTmp & "."
            ElseIf iiBad = 1 Then
                sTmp = sTmp & gs_HaveBooksTransfer1 & iiBad.ToString & gs_HaveBooksTransfer2
            Else
                sTmp = sTmp & gs_HaveBooksTransfer1 & iiBad.ToString & gs_HaveBooksTransfer3
            End If

            MsgEx(sTmp, enmMsgTypes.mInfo, Me, , gs_TransferEnd, enmColorTheme.Metalic)

        Else '-- if OpenDataBase then
            ' סגירת תקשורת לבסיס הנתונים עפ"י אפשרויות מסוימות
            GoTo Herr
        End If

Herr:
        ' Err is read before Resume Next replaces the handler; a zero number here means a normal
        ' path reached cleanup, so no error box is shown.
        ErrNum = Err.Number : sErr = Err.Description
        On Error Resume Next
        CloseTransaction(TransS)
        CloseTable(DT)
        CloseTable(Trusers)

        Call Please(False)
        If ErrNum <> 0 Then
            Call EHandler(gs_Err1, 0, "", ErrNum, sErr, Me, , gs_Err2, enmColorTheme.Metalic)
            Err.Clear()
        End If

SaveState:
        ' Records "1" while some listed rows were not sent in this run, for example 3 listed and 2
        ' sent, and "0" only when every listed row was sent.
        If nRowCnt - iiGood > 0 Then
            SaveSetting(gs_BooksBindingsettings, gs_SendBooks, gs_SendBooksActiveRows, "1")
        Else
            SaveSetting(gs_BooksBindingsettings, gs_SendBooks, gs_SendBooksActiveRows, "0")
        End If

        ' The map is saved with its schema so the next run can read it back with ReadSchema.
        If SomeThinkToUpdate Then DSBooks.WriteXml(sFileNameBy, XmlWriteMode.WriteSchema)

        Application.DoEvents()
        ' Reloading the grid reflects the rows just confirmed; the connection is closed
        ' afterwards.
        Call ReloadBooksGrid() : Call CloseDataBase(DB)
        dgvBooks.Focus()

    End Sub

End Class
