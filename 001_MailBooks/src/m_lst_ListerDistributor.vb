' Handles the lister form's buttons and returns a reaction telling the caller what to do next.
' Exit returns CloseForm, and Delete removes the selected grid record. For the MailBooks default
' type it deletes the row with the matching Pos from DT and from the XML-backed table, then writes
' the XML file, rolling both back on failure. For the Query type it confirms, marks the row
' deleted in DT, and runs a DELETE through DeleteRecords. On success it removes the grid row and
' may delete the related book. Shared settings come from LSTS.
Imports MailBooks.ms_ListerEx
Module m_lst_ListerDistributor
    Public Function ListerDistributorEx(ByVal Btn As eLST_Buttons, _
                                        ByRef DGV As DGVEx, _
                                        Optional ByRef DT As DataTable = Nothing, _
                                        Optional ByVal CX As Integer = 0, _
                                        Optional ByVal CY As Integer = 0, _
                                        Optional ByRef ParentForm As RForm = Nothing) As eLST_ButtonReactions
        ' Every early Exit Function returns None unless a later assignment changed it.
        ListerDistributorEx = eLST_ButtonReactions.None
        Dim drDel As DataRow = Nothing
        ' Errors jump to L2, which restores drDel if it is still marked Deleted.
        On Error GoTo L2
        Select Case Btn
            Case eLST_Buttons.BtnDEL
                Select Case LSTS.Settings(eLST_SettingsProperty.DefaultType)
                    Case eLST_DefaultTypes.MailBooks
                        ' The delete continues at L1 only when XML_File is set and non-empty and
                        ' XMLPath is non-empty. Otherwise it falls to L0 and shows the no-input
                        ' message.
                        If IsNothing(LSTS.XML(eLST_SettingsProperty.XML_File)) = False Then
                            If LSTS.XML(eLST_SettingsProperty.XMLPath) = "" Then GoTo L0
                            If LSTS.XML(eLST_SettingsProperty.XML_File) <> "" Then GoTo L1
                        End If
L0:                     DataActionMsg(enmDataTypes.NoInputData, enmOperTypes.NOP, enmSuccess.NOP, 1.7, CX, CY)
                        Exit Function
' Requires a selected row; SelectedRows(0) fails otherwise and control goes to L2. The prompt
' shows the first cell's trimmed text.
L1:                     If MsgEx(LngSys(5115, "") & _
                                       vbNewLine & DGV.SelectedRows(0).Cells(0).Value.ToString.Trim, _
                                        enmMsgTypes.mQuestion, CX, CY, LngSys(33), enmColorTheme.Metalic) = enmMsgResult.mNo Then Exit Function
                        ' Val parses the leading number, so a non-numeric Pos becomes 0.
                        Dim nPos As Integer = Val(DGV.SelectedRows(0).Cells(eMB_Lister.Captions.Pos.ToString).Value.ToString)
                        ' Commits pending edits first, so a later RejectChanges undoes only this
                        ' deletion.
                        DT.AcceptChanges()
                        Dim dra() As DataRow = DT.Select(eMB_Lister.Captions.Pos.ToString & " = " & nPos.ToString)
                        If dra.Length = 0 Then
                            DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.NO, 1.7, CX, CY)
                            Exit Function
                        End If
                        dra(0).Delete()
                        Application.DoEvents()
                        ' From here on errors no longer jump to L2; Err.Number is checked after
                        ' each risky step instead.
                        On Error Resume Next
                        ' The same Pos condition locates the row in the XML-backed table.
                        dra = LSTS.XML(eLST_SettingsProperty.XML_DT).Select(eMB_Lister.Captions.Pos.ToString & " = " & nPos.ToString)
                        ' No match or a failed lookup restores the row already deleted in DT.
                        If dra.Length = 0 OrElse Err.Number <> 0 Then
                            DT.RejectChanges()
                            DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.NO, 1.7, CX, CY)
                            Exit Function
                        End If
                        dra(0).Delete()
                        Application.DoEvents()
                        ' Writes the whole table with its schema to XMLPath.
                        LSTS.XML(eLST_SettingsProperty.XML_DT).WriteXml(LSTS.XML(eLST_SettingsProperty.XMLPath), XmlWriteMode.WriteSchema)     ' Datei ohne External File
                        ' On a write failure, both the XML row and the DT row are restored.
                        If Err.Number <> 0 Then
                            dra(0).RejectChanges()
                            DT.RejectChanges()
                            DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.NO, 1.7, CX, CY)
                            Exit Function
                        End If
                        ' Commits the deletion, which removes the row from DT.
                        DT.AcceptChanges()
                        DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.YES, 1.7, CX, CY)
                        ' RefreshList tells the caller to reload the grid.
                        ListerDistributorEx = eLST_ButtonReactions.RefreshList
                        Exit Function
                    Case eLST_DefaultTypes.Query
                        Dim MsgCaption As String = ""
                        Dim Pos As Integer = Val(DGV.SelectedRows(0).Cells(eMB_Lister_Query.Captions.Pos.ToString).Value.ToString)
                        Dim AdrID As Integer = Val(DGV.SelectedRows(0).Cells(eMB_Lister_Query.Captions.AdrID.ToString).Value.ToString)
                        ' Val converts each cell; TimeStamp is kept as Long.
                        Dim TimeStamp As Long = Val(DGV.SelectedRows(0).Cells(eMB_Lister_Query.Captions.TimeStamp.ToString).Value.ToString)
                        ' Pos, AdrID and TimeStamp together identify the record. The same
                        ' condition selects the row in DT and, in DT's own table, in DeleteRecords.
                        Dim srch As String = "Pos=" & Pos.ToString & " and AdrID=" & AdrID.ToString & " and TimeStamp=" & TimeStamp.ToString
                        Dim where As String = "DELETE FROM " & DT.TableName & " where " & srch
                        Dim BookName As String = ""
                        ' Chooses prompt text by query type. For any other type sTmp keeps its
                        ' earlier value and MsgCaption stays empty.
                        Select Case LSTS.Settings(eLST_SettingsProperty.Query_Type)
                            Case eLST_Query_Types.ExtendedSelect, eLST_Query_Types.QuerySelect
                                sTmp = LngSys(5117, "")
                                MsgCaption = LngSys(5118, "")
                            Case eLST_Query_Types.NewLetter
                                sTmp = LngSys(5115, "")
                                MsgCaption = LngSys(33, "")
                        End Select
                        ' Any answer other than Yes reaches the Exit Function after this block and
                        ' returns None.
                        If MsgEx(sTmp, enmMsgTypes.mQuestion, CX, CY, MsgCaption, enmColorTheme.Metalic) = enmMsgResult.mYes Then
                            Dim dra() As DataRow = DT.Select(eMB_Lister_Query.Captions.Pos.ToString & " = " & Pos.ToString & " and " & _
                                                        eMB_Lister_Query.Captions.AdrID.ToString & " = " & AdrID.ToString & " and " & _
                                                        eMB_Lister_Query.Captions.TimeStamp.ToString & " = " & TimeStamp.ToString)
                            If dra.Length > 0 Then
                                ' BookName is read before Delete, since a deleted row's current
                                ' values cannot be read.
                                BookName = dra(0)(eMB_Lister_Query.Captions.BookName.ToString)
                                ' Accepting first makes the later RejectChanges restore exactly
                                ' this row.
                                dra(0).AcceptChanges()
                                ' Remembered so the L2 handler can undo the deletion if an error
                                ' occurs.
                                drDel = dra(0)
                                dra(0).Delete()
                                ' A result above zero is treated as success.
                                Dim nPos As Integer = DeleteRecords(where, Nothing, 0)
                                If nPos > 0 Then
                                    ' AcceptChanges on a Deleted row detaches it, so the L2
                                    ' rollback no longer applies to it.
                                    dra(0).AcceptChanges()
                                    ' nPos is reused as the grid index; the row is removed from
                                    ' the grid directly instead of reloading.
                                    nPos = DGV.SelectedRows(0).Index
                                    DGV.Rows.RemoveAt(nPos)
                                    ' When ActBookChk is on, PlsEnable is called before DeleteBook
                                    ' receives the name read earlier.
                                    If LSTS.Settings(eLST_SettingsProperty.ActBookChk) = enmStatus.enOn Then
                                        PlsEnable(CX, CY, True, enmColorThemes.Blue)
                                        DeleteBook(BookName)
                                    End If
                                    ListerDistributorEx = eLST_ButtonReactions.ResizeForm
                                    Exit Function
                                Else
                                    ' Restores the row in DT when the database delete reports
                                    ' nothing removed.
                                    dra(0).RejectChanges()
                                    DataActionMsg(enmDataTypes.Query, enmOperTypes.DELETE, enmSuccess.NO_SUCCESS, 1, CX, CY)
                                    Exit Function
                                End If
                            Else
                                DataActionMsg(enmDataTypes.Query, enmOperTypes.DELETE, enmSuccess.NO_SUCCESS, 1, CX, CY)
                                Exit Function
                            End If
                        End If
                        Exit Function
                    Case Else
                        Exit Function
                End Select
            ' No other button is handled; unmatched buttons return None.
            Case eLST_Buttons.BtnEXIT
                ListerDistributorEx = eLST_ButtonReactions.CloseForm
        End Select
' Also reached without an error after the Select, in which case nothing happens here.
L2:     If Err.Number <> 0 Then
            ' Rolls back only a row still marked Deleted; a detached row is left alone.
            If drDel IsNot Nothing AndAlso drDel.RowState = DataRowState.Deleted Then
                drDel.RejectChanges()
                DataActionMsg(enmDataTypes.Query, enmOperTypes.DELETE, enmSuccess.NO_SUCCESS, 1, CX, CY)
            End If
            Err.Clear()
        End If
    End Function
End Module
