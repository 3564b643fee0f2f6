Imports Limilabs.FTP.Client

Partial Public Class f_000_Main
    Inherits RForm

#Region " Переменные "
    ''' <summary>
    ''' Assigned nowhere in this part of the class.
    ''' </summary>
    Private _txtCurrent As TxtEx

    ''' <summary>
    ''' Stack of saved view states, one row per level. Each row holds the list kind, the radio and
    ''' text-box encoding, the search text, the owner list ID and grid positions. ReadListBooks
    ''' pushes rows to it and pops them off it.
    ''' </summary>
    Private _tblBooksForView As DataTable
    ''' <summary>
    ''' Language lookup rows (ID, name), rebuilt by FillLanguagesListTo with a blank entry of ID 0
    ''' first.
    ''' </summary>
    Private _tblLanguages As DataTable
    ''' <summary>
    ''' Format lookup rows (ID, name), rebuilt by FillFormatsListTo in the same shape as
    ''' _tblLanguages.
    ''' </summary>
    Private _tblFormats As DataTable

    ''' <summary>
    ''' Which list is shown now. It also decides, at the end of ReadListBooks, which button panel is
    ''' visible.
    ''' </summary>
    Private _TypeList As eTypeList
    ''' <summary>
    ''' Which list the data read asks for. When it equals MainList, the sort button is labelled
    ''' ascending, otherwise descending.
    ''' </summary>
    Private _TypeNewList As eTypeNewList

#End Region

#Region " Формирование "

    ''' <summary>
    ''' Builds the list view, or moves between levels of it, using _tblBooksForView as a history.
    ''' Save snapshots the current grid position and exits. LastLevel, PrevLevel and any other
    ''' non-None kind restore an earlier row and re-read the books. None sets the filters up from
    ''' TypeList or the radio buttons, reads the books and pushes a new history row. The On Error
    ''' Resume Next means a failing step is skipped rather than stopping the method.
    ''' </summary>
    Private Sub ReadListBooks(Optional ByVal TypeList As eTypeList = eTypeList.None, Optional ByVal TypeReadBook As eTypeBookList = eTypeBookList.None, _
                   Optional ByVal f_SetUserFilter As Boolean = False)
        On Error Resume Next
        m_Messages.PlsEnable(Me.FCX, Me.FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
        Dim OwnerListID As Integer = 0
        Dim iRowCur As Integer = -1
        Dim iRowScroll As Integer = -1
        ' These flags are set on all three text boxes here and cleared together near the end, so
        ' the programmatic text assignments below happen while they are set.
        Me.txtFind.BlockEventTextChanged = True
        Me.txtFormat.BlockEventTextChanged = True
        Me.txtLang.BlockEventTextChanged = True

        ' An empty filter returns every history row, sorted by the WorkFields.Qty column. Every
        ' branch below relies on index 0 being the first row in that order.
        Dim drSelect() As DataRow = _tblBooksForView.Select("", WorkFields.Qty)
        Application.DoEvents()

        Dim drNew As DataRow
        ' Save mode copies the first history row and stamps it with the current time and the
        ' grid's selected row and scroll row (both -1 when the grid is empty). It appends the copy
        ' and leaves at once without re-reading. AskForFindBook calls it before opening the book
        ' dialog.
        If TypeReadBook = eTypeBookList.Save Then
            If dgvBooks.Rows.Count = 0 Then
                iRowCur = -1
                iRowScroll = -1
            Else
                iRowCur = dgvBooks.SelectedRows(0).Index
                iRowScroll = dgvBooks.FirstDisplayedScrollingRowIndex
            End If
            If drSelect.Length > 0 Then
                drNew = _tblBooksForView.NewRow()
                drNew.ItemArray = drSelect(0).ItemArray
                With drNew
                    .BeginEdit()
                    .Item(WorkFields.DateTimeEdit) = Now.ToFileTimeUtc
                    .Item(WorkFields.lRowCur) = iRowCur
                    .Item(WorkFields.lRowScroll) = iRowScroll
                    .EndEdit()
                End With
                _tblBooksForView.Rows.Add(drNew)
            End If
            m_Messages.PlsDisable()
            Exit Sub
        End If

        Application.DoEvents()
        ' Restore path. With one history row, the position comes from its iRowCur and iRowScroll
        ' columns. With more, it comes from the lRowCur and lRowScroll columns of the second row.
        If TypeReadBook <> eTypeBookList.None Then
            If drSelect.Length = 0 Then Exit Sub
            If drSelect.Length = 1 Then
                iRowCur = CInt(drSelect(0).Item(WorkFields.iRowCur))
                iRowScroll = CInt(drSelect(0).Item(WorkFields.iRowScroll))
            Else
                iRowCur = CInt(drSelect(1).Item(WorkFields.lRowCur))
                iRowScroll = CInt(drSelect(1).Item(WorkFields.lRowScroll))
            End If
            Dim drData As DataRow = Nothing
            Select Case TypeReadBook
                ' LastLevel keeps all history rows and takes both its data and its position from
                ' the first row, overriding the position read above.
                Case eTypeBookList.LastLevel
                    drData = drSelect(0)
                    iRowCur = CInt(drSelect(0).Item(WorkFields.lRowCur))
                    iRowScroll = CInt(drSelect(0).Item(WorkFields.lRowScroll))
                ' PrevLevel drops the first row and restores from the second. With only one row it
                ' restores from that row and deletes nothing.
                Case eTypeBookList.PrevLevel
                    Dim qty As Integer = drSelect.Length
                    If qty > 1 Then
                        drData = drSelect(1)
                        drSelect(0).Delete()
                    Else
                        drData = drSelect(0)
                    End If
                ' Any other restore kind keeps only the last row in sort order and deletes all
                ' rows before it. For example, with 4 rows, rows 0 to 2 are deleted and row 3 is
                ' used.
                Case Else
                    drData = drSelect(drSelect.Length - 1)
                    For i As Integer = 0 To drSelect.Length - 2
                        drSelect(i).Delete()
                    Next
            End Select
            With drData
                _TypeList = CByte(.Item(WorkFields.TypeList))
                TypeReadBook = CByte(.Item(WorkFields.TypeBook))
                _TypeNewList = CByte(.Item(WorkFields.NeedList))

                ' The main list has no owner, so the ID is forced to 0 whatever the row stores.
                If _TypeNewList = eTypeNewList.MainList Then
                    OwnerListID = 0
                Else
                    OwnerListID = CInt(.Item(WorkFields.OwnerListID))
                End If
            End With
            'если это переход(с выделенной строкой) на уровень выше, бывший серии/жанры, топор из строки поиска мы не убираем.
            '#######################################################################################################
            SET_UserFilter(drData)
            ' SET_UserFilter must run first, so the radio buttons and text boxes already match the
            ' restored row when the books are read.
            SET_BooksNeedRead(OwnerListID, iRowCur, iRowScroll)
        Else

            ' Fresh read. The current grid position is written into the first history row's
            ' iRowCur and iRowScroll columns before the view is replaced. This gives the
            ' single-row restore case above a position to return to.
            If dgvBooks.Rows.Count = 0 Then
                iRowCur = -1 : iRowScroll = -1
            Else
                iRowCur = dgvBooks.SelectedRows(0).Index
                iRowScroll = dgvBooks.FirstDisplayedScrollingRowIndex
            End If

            '#######################################################################################################
            If drSelect.Length > 0 Then
                With drSelect(0)
                    .BeginEdit()
                    .Item(WorkFields.iRowCur) = iRowCur
                    .Item(WorkFields.iRowScroll) = iRowScroll
                    .EndEdit()
                End With
            End If

            ' User filter mode restricts the search to the owner option and takes the owner ID
            ' from the selected grid row's CountChecked cell. The history table is not cleared
            ' here, because FillDefaultFindValues gets False.
            If f_SetUserFilter Then
                FillDefaultFindValues(False)
                _TypeNewList = eTypeNewList.UserList

                _TypeList = CByte(drSelect(0).Item(WorkFields.TypeList))
                optGenre.Enabled = False
                optAutor.Enabled = False
                optName.Enabled = False
                optSeria.Enabled = False
                optOwner.Checked = True
                txtLang.Enabled = False
                OwnerListID = On_chkList()

            Else
                ' An explicit TypeList resets the search options and clears the history
                ' (FillDefaultFindValues(True)), then disables the options that do not apply to
                ' that list.
                Select Case TypeList
                    Case eTypeList.MainList
                        _TypeList = eTypeList.MainList
                        _TypeNewList = eTypeNewList.MainList

                        FillDefaultFindValues(True)
                        txtFormat.Enabled = False
                    Case eTypeList.FullList
                        _TypeList = eTypeList.FullList
                        _TypeNewList = eTypeNewList.UserList

                        FillDefaultFindValues(True)
                        optGenre.Enabled = False

                    Case eTypeList.MyList
                        _TypeList = eTypeList.MyList
                        _TypeNewList = eTypeNewList.OwnerList

                        FillDefaultFindValues(True)
                        optGenre.Enabled = False
                        optOwner.Enabled = False

                    ' With no explicit list kind, the kind follows the option buttons. For the
                    ' main list, any history row that applied a user filter supplies the owner ID;
                    ' if several did, the last one in sort order wins. Any row that asked for the
                    ' owner list switches the request to OwnerList.
                    Case Else
                        If optMainList.Checked Then
                            _TypeList = eTypeList.MainList
                            If optOwner.Checked Then
                                _TypeNewList = eTypeNewList.OwnerList
                            Else
                                _TypeNewList = eTypeNewList.MainList
                            End If

                            For Each drBookList As DataRow In drSelect
                                If drBookList.Item(WorkFields.SetUserFilter) = 1 Then OwnerListID = drBookList.Item(WorkFields.OwnerListID)
                                If drBookList.Item(WorkFields.NeedList) = eTypeNewList.OwnerList Then
                                    _TypeNewList = eTypeNewList.OwnerList
                                End If
                            Next

                            If _TypeNewList = eTypeNewList.OwnerList Then
                                txtFormat.Enabled = True
                                txtLang.Enabled = True
                                ' A positive owner ID means a filtered owner list, so only the
                                ' owner option stays usable and language selection is locked.
                                If OwnerListID > 0 Then
                                    optGenre.Enabled = False
                                    optAutor.Enabled = False
                                    optName.Enabled = False
                                    optSeria.Enabled = False
                                    optOwner.Checked = True
                                    txtLang.Enabled = False
                                End If
                            Else
                                txtFormat.Enabled = False
                                txtLang.Enabled = True
                            End If

                        ElseIf optFullList.Checked Then
                            _TypeList = eTypeList.FullList : _TypeNewList = eTypeNewList.UserList
                        Else
                            _TypeList = eTypeList.MyList : _TypeNewList = eTypeNewList.OwnerList
                        End If
                End Select
            End If

            ' The -1 values follow the same no-row convention as an empty grid above.
            SET_BooksNeedRead(OwnerListID, -1, -1)
            If dgvBooks.Rows.Count = 0 Then
                If f_SetUserFilter Then _
                  m_Messages.MsgEx("Нет версий файлов названий .....", _
                       m_Messages.enmMsgTypes.mWarning, Me.FCX, Me.FCY, "", enmColorTheme.Metalic)

            End If

            ' Encodes the option buttons into NeedView, one digit each in the order author, name,
            ' series, genre, owner: 0 disabled, 1 enabled, 2 checked. For example, author
            ' disabled, name checked and the rest enabled gives "02111". SET_UserFilter decodes
            ' this same layout.
            If TypeReadBook = eTypeBookList.None Then

                Dim sx As String = ""
                If optAutor.Enabled Then
                    If optAutor.Checked Then sx &= "2" Else sx &= "1"
                Else
                    sx &= "0"
                End If
                If optName.Enabled Then
                    If optName.Checked Then sx &= "2" Else sx &= "1"
                Else
                    sx &= "0"
                End If
                If optSeria.Enabled Then
                    If optSeria.Checked Then sx &= "2" Else sx &= "1"
                Else
                    sx &= "0"
                End If
                If optGenre.Enabled Then
                    If optGenre.Checked Then sx &= "2" Else sx &= "1"
                Else
                    sx &= "0"
                End If
                If optOwner.Enabled Then
                    If optOwner.Checked Then sx &= "2" Else sx &= "1"
                Else
                    sx &= "0"
                End If
                Dim sx2 As String = ""
                ' SelectView holds two digits, for format and then language, each 1 when that text
                ' box is enabled. For example, "01" means only language is enabled.
                If txtFormat.Enabled Then sx2 &= "1" Else sx2 &= "0"
                If txtLang.Enabled Then sx2 &= "1" Else sx2 &= "0"
                ' The pushed row stores -1 positions in lRowCur and lRowScroll. A later Save row
                ' or fresh read fills the real position in.
                drNew = _tblBooksForView.NewRow
                With drNew
                    .Item(WorkFields.DateTimeEdit) = Now.ToFileTimeUtc
                    .Item(WorkFields.TypeList) = _TypeList
                    .Item(WorkFields.TypeBook) = TypeReadBook
                    .Item(WorkFields.NeedList) = _TypeNewList
                    .Item(WorkFields.SetUserFilter) = IIf(f_SetUserFilter, 1, 0)
                    .Item(WorkFields.NeedView) = sx
                    .Item(WorkFields.SelectView) = sx2
                    .Item(WorkFields.NeedFind) = Me.txtFind.Text
                    .Item(WorkFields.FormatID) = Me.txtFormat.Text
                    .Item(WorkFields.LangID) = Me.txtLang.Text
                    .Item(WorkFields.OwnerListID) = OwnerListID
                    .Item(WorkFields.lRowCur) = -1
                    .Item(WorkFields.lRowScroll) = -1
                End With
                _tblBooksForView.Rows.Add(drNew)
            End If
        End If

        ' My-list mode swaps in the alternate button panel and removes the grid's context menu.
        ' The other modes show the main panel and label the sort button by the requested list.
        If _TypeList = eTypeList.MyList Then
            pnlMainButtons.Visible = False : pnlButtons.Visible = True
            dgvBooks.ContextMenuStrip = Nothing
        Else
            pnlMainButtons.Visible = True : pnlButtons.Visible = False
            If _TypeNewList = eTypeNewList.MainList Then
                btnAsc.Text = "Восх." : mnuAsc.Text = "Восходащая"
                TTT.SetToolTip(Me.btnAsc, "Восходащая")
            Else
                btnAsc.Text = "Нисх." : mnuAsc.Text = "Нисходщая"
                TTT.SetToolTip(Me.btnAsc, "Нисходщая")
            End If
        End If

        Me.txtFind.BlockEventTextChanged = False
        Me.txtFormat.BlockEventTextChanged = False
        Me.txtLang.BlockEventTextChanged = False
        m_Messages.PlsDisable()
        Me.dgvBooks.Focus()
    End Sub

    ''' <summary>
    ''' Resets the search area. Each radio button in pnlFind is enabled unless the stored setting
    ''' keyed by SetFind plus its Tag equals "0"; a missing setting defaults to "1", so the button
    ''' is enabled. The name option is checked, and the text boxes are emptied and enabled. The view
    ''' history is cleared only when f_ClearTable is True.
    ''' </summary>
    Private Sub FillDefaultFindValues(Optional ByVal f_ClearTable As Boolean = True)
        On Error Resume Next

        For Each rb As RadioBtn In pnlFind.Controls.OfType(Of RadioBtn)()
            rb.Enabled = GetSetting(f_500_Settings.SetApp, f_500_Settings.SetSection, f_500_Settings.SetFind & rb.Tag, "1") <> "0"
        Next
        Me.optName.CheckValue = 1
        Me.txtFind.Text = ""
        Me.txtFormat.Enabled = True : Me.txtFormat.Text = ""
        Me.txtLang.Enabled = True : Me.txtLang.Text = ""
        Me.chkFullFind.Checked = True
        If f_ClearTable Then _tblBooksForView.Rows.Clear()
        Application.DoEvents()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Applies a history row to the controls. Each of the five NeedView digits is handled
    ''' separately: 0 disables the option, 1 enables it, and 2 enables and checks it. SelectView's
    ''' first and second characters decide whether the format and language boxes get their stored
    ''' text. Because of On Error Resume Next, a short or null NeedView makes the failing step be
    ''' skipped rather than raising.
    ''' </summary>
    Private Sub SET_UserFilter(ByRef drFilter As DataRow)
        On Error Resume Next
        Dim CheckV As Byte = 0

        For i As Integer = 1 To 5
            ' Mid past the end of the string yields an empty string, and Val of that gives 0. So
            ' with a 3-digit value, the genre and owner options are disabled.
            CheckV = Val(Mid(drFilter.Item(WorkFields.NeedView), i, 1))
            Select Case i
                Case 1
                    If CheckV > 0 Then
                        optAutor.Enabled = True
                        If CheckV = 2 Then optAutor.Checked = True
                    Else
                        optAutor.Enabled = False
                    End If
                Case 2
                    If CheckV > 0 Then
                        optName.Enabled = True
                        If CheckV = 2 Then optName.Checked = True
                    Else
                        optName.Enabled = False
                    End If
                Case 3
                    If CheckV > 0 Then
                        optSeria.Enabled = True
                        If CheckV = 2 Then optSeria.Checked = True
                    Else
                        optSeria.Enabled = False
                    End If
                Case 4
                    If CheckV > 0 Then
                        optGenre.Enabled = True
                        If CheckV = 2 Then optGenre.Checked = True
                    Else
                        optGenre.Enabled = False
                    End If
                Case 5
                    If CheckV > 0 Then
                        optOwner.Enabled = True
                        If CheckV = 2 Then optOwner.Checked = True
                    Else
                        optOwner.Enabled = False
                    End If
            End Select
        Next

        If Lefts(drFilter.Item(WorkFields.SelectView), 1) = "1" Then
            txtFormat.Enabled = True : txtFormat.Text = drFilter.Item(WorkFields.FormatID)
        Else
            txtFormat.Enabled = False
        End If

        If Mid(drFilter.Item(WorkFields.SelectView), 2, 1) = "1" Then
            txtLang.Enabled = True : txtLang.Text = drFilter.Item(WorkFields.LangID)
        Else
            txtLang.Enabled = False
        End If
        txtFind.Text = drFilter.Item(WorkFields.NeedFind)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Builds _tblLanguages from the distinct LangName values of the source table's default view,
    ''' so any filter already set on that view applies. The names are sorted and numbered from 1
    ''' after a blank row with ID 0. For example, source names "ru", "en", "ru" give (0,""),
    ''' (1,"en"), (2,"ru"). The temporary table is closed at ErrExit on both success and error.
    ''' </summary>
    Private Sub FillLanguagesListTo(ByRef tblFormats As DataTable, Optional ByVal Lang As String = "")
        Dim DT As DataTable = Nothing
        On Error GoTo ErrExit
        Dim TmpView As DataView = tblFormats.DefaultView
        Dim Remove_Dublicate As Boolean = True
        Dim ColumnNames As String() = New String(0) {WorkFields.LangName}
        ' ToTable with True removes duplicate rows over the single chosen column.
        DT = TmpView.ToTable(Remove_Dublicate, ColumnNames)
        DT.DefaultView.Sort = WorkFields.LangName
        ' Copying through the sorted DefaultView fixes the sort order in the rows themselves, and
        ' the loop below relies on it for numbering.
        DT = DT.DefaultView.ToTable()
        Dim i As Integer = 0
        With _tblLanguages
            .Rows.Clear()
            .Rows.Add(New Object() {0, ""})
            For Each dr As DataRow In DT.Rows
                i += 1
                .Rows.Add(New Object() {i, dr.Item(WorkFields.LangName)})
            Next
        End With
        Me.txtLang.Text = Lang
ErrExit:
        m_Common.CloseTable(DT)
    End Sub

    ''' <summary>
    ''' Same procedure as FillLanguagesListTo, applied to FormatName and _tblFormats, ending by
    ''' setting the format box text.
    ''' </summary>
    Private Sub FillFormatsListTo(ByRef tblFormats As DataTable, Optional ByVal Format As String = "")
        Dim DT As DataTable = Nothing
        On Error GoTo ErrExit
        Dim TmpView As DataView = tblFormats.DefaultView
        Dim Remove_Dublicate As Boolean = True
        Dim ColumnNames As String() = New String(0) {WorkFields.FormatName}
        DT = TmpView.ToTable(Remove_Dublicate, ColumnNames)
        DT.DefaultView.Sort = WorkFields.FormatName
        DT = DT.DefaultView.ToTable()
        Dim i As Integer = 0
        With _tblFormats
            .Rows.Clear()
            .Rows.Add(New Object() {0, ""})
            For Each dr As DataRow In DT.Rows
                i += 1
                .Rows.Add(New Object() {i, dr.Item(WorkFields.FormatName)})
            Next
        End With
        Me.txtFormat.Text = Format
ErrExit:
        m_Common.CloseTable(DT)
    End Sub

    ''' <summary>
    ''' Edit access check. In Edit mode the user passes with either GetAccess(201010000) or UpBooks;
    ''' in any other mode UpBooks alone is required. After the check it snapshots the grid position
    ''' with Save before the modal book dialog. If the dialog reports RefreshGrid, the tables are
    ''' reloaded and the view is restored with LastLevel; otherwise RestoreLastPos is used.
    ''' </summary>
    Private Sub AskForFindBook()
        On Error Resume Next
        If WorkMode = eModes.Edit Then
            If Not GetAccess(201010000) Then
                If Not UpBooks Then
                    MsgCantEdit() : Exit Sub
                End If
            End If
        ElseIf Not UpBooks Then
            MsgCantEdit() : Exit Sub
        End If

        If Not OpenDataBase(Me.FCX, Me.FCY) Then Exit Sub
        ReadListBooks(, eTypeBookList.Save)

        m_Messages.PlsEnable(Me.FCX, Me.FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
        With f_100_Book
            .FCX = FCX : .FCY = FCY
            .ShowDialog(Me)
            If .RefreshGrid Then
                LoadTables(enmStepsTable.Both)
                ReadListBooks(, eTypeBookList.LastLevel)
            Else
                RestoreLastPos()
            End If
        End With
        CloseForm(f_100_Book)
        CloseDataBase(DB)
        Me.dgvBooks.Focus()
        On Error GoTo 0
    End Sub

    Private Sub RemeberFormSizes()
        ' Saves position and size only while the form's right edge is right of x=0 and its bottom
        ' edge below y=0.
        If Me.Left > -Me.Width AndAlso Me.Top > -Me.Height Then
            SaveSetting(MySettingsName, cISOptionSection, FI_LeftForm, Me.Left.ToString)
            SaveSetting(MySettingsName, cISOptionSection, FI_TopForm, Me.Top.ToString)
            SaveSetting(MySettingsName, cISOptionSection, FI_WidthForm, Me.Width.ToString)
            SaveSetting(MySettingsName, cISOptionSection, FI_HeightForm, Me.Height.ToString)

        End If
    End Sub

    ''' <summary>
    ''' Fetches update notes over passive FTP on port 21. A version starting with "I" (any case) has
    ''' that letter stripped, for example "I57" becomes "57". It is skipped if equal to the version
    ''' stored in settings. Otherwise the info file is downloaded from VersionDir plus the version
    ''' into StartPath, the version is recorded, and the file is opened. Any other version is
    ''' downloaded once into the local info folder and shown in the information dialog.
    ''' </summary>
    Friend Sub ReadInfo(ByVal Version As String)
        On Error Resume Next
        Dim VersionOlder As String
        Dim FileNameOlder As String
        Dim DirNameOlder As String
        Dim LocalFileOlder As String
        If ms_GeneralFunctions.Lefts(Version, 1).ToUpper = "I" Then
            Version = Mid(Version, 2)
            VersionOlder = GetSetting(ServerBackupUpdates, UpdSectionInfo, UpdSectionVersion, "")
            If Version = VersionOlder Then Exit Sub
            DirNameOlder = VersionDir & Version
            FileNameOlder = UpdateInfoFile
            LocalFileOlder = StartPath & FileNameOlder
            Using ftpUpd As New Limilabs.FTP.Client.Ftp()
                With ftpUpd
                    .Mode = Limilabs.FTP.Client.FtpMode.Passive
                    .Connect(ServerIP, 21)
                    .Login(MB_Updates, FreePassFTP)
                    ' Because of On Error Resume Next, a failed connect or login only sets Err, so
                    ' each network step is followed by an explicit Err check before continuing.
                    If Err.Number Then Exit Sub
                    If Not .FolderExists(DirNameOlder) Then Exit Sub
                    .ChangeFolder(DirNameOlder)
                    If Err.Number Then Exit Sub
                    If Not .FileExists(FileNameOlder) Then Exit Sub
                    .Download(FileNameOlder, LocalFileOlder)
                    If Err.Number Then Exit Sub
                    ' The version setting is saved only once the file is really on disk, so a
                    ' failed download is retried on the next call.
                    If FileExists(LocalFileOlder) Then
                        SaveSetting(ServerBackupUpdates, UpdSectionInfo, _
                                    UpdSectionVersion, Version)
                        Process.Start(LocalFileOlder)
                    End If
                End With
            End Using
        Else
            FileNameOlder = Version & UpdInfoName
            DirNameOlder = StartPath & UpdInfoDirName & FileNameOlder
            ' An existing local copy means the notes were already fetched and shown, so nothing is
            ' downloaded.
            If FileExists(DirNameOlder) Then Exit Sub
            Using ftp1 As New Limilabs.FTP.Client.Ftp()
                With ftp1
                    .Mode = Limilabs.FTP.Client.FtpMode.Passive
                    .Connect(ServerIP, 21)
                    .Login(MB_Sys, FreePassFTP)
                    If .FileExists(FileNameOlder) Then
                        .Download(FileNameOlder, DirNameOlder)
                        If Err.Number = 0 Then
                            .Close()
                            m_Messages.PlsDisable()
                            With f_810_Information
                                .FCX = FCX : .FCY = FCY
                                .TextType = m_Common.e_TxtType.FILE : .TextOrFileName = DirNameOlder
                                .Title = "Обновлении программы."
                                .ShowDialog()
                            End With
                        End If
                    End If
                End With
                ' Clears an error left by the download branch so it does not carry past the Using
                ' block.
                Err.Clear()
            End Using
        End If

        CloseForm(f_810_Information)
    End Sub


#End Region

#Region " Рузультаты "

    Private Sub MsgCantEdit()
        m_Messages.MsgEx("Отказано в доступе....." & vbCrLf & "Обратитесь к администратору .....", _
                   m_Messages.enmMsgTypes.mWarning, Me.FCX, Me.FCY, "", enmColorTheme.Metalic)
    End Sub

#End Region

#Region " Меню "
    ''' <summary>
    ''' Returns Val of the selected grid row's CountChecked cell. The result is 0 when the grid is
    ''' empty, nothing is selected or reading the cell fails. ReadListBooks uses it as the owner
    ''' list ID.
    ''' </summary>
    Private Function On_chkList() As Integer
        On_chkList = 0
        On Error GoTo ErrExit
        If dgvBooks.Rows.Count = 0 Then Exit Function
        If dgvBooks.SelectedRows.Count = 0 Then Exit Function
        On_chkList = Val(dgvBooks.SelectedRows(0).Cells(FieldName.CountChecked).Value.ToString)
ErrExit:
    End Function

    ''' <summary>
    ''' ListID is a grid row index. The row's CountListText value is appended to cSQL_SelUseNumText
    ''' to query the info text, and the text is taken from column 1 of the first result row. An
    ''' empty result shows a short note; otherwise the text opens in the information dialog with the
    ''' row's prompt. All exits pass ErrExit, which closes the dialog, table and database.
    ''' </summary>
    Private Sub ShowTextInfo(ByVal ListID As Integer)
        On Error GoTo ErrExit
        If ListID < 0 Then GoTo ErrExit
        Dim InfoTextFlag As String = ""
        Dim ListTextFlag As String = dgvBooks.Rows(ListID).Cells(FieldName.CountListText).Value.ToString.Trim
        Dim PromptTextFlag As String = dgvBooks.Rows(ListID).Cells(FieldName.CountTextPrompt).Value.ToString.Trim
        ' This is a string comparison, so "" and "0" exit, while "1" or "12" continue.
        If ListTextFlag < "1" Then GoTo ErrExit

        m_Messages.PlsEnable(Me.FCX, Me.FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
        If Not OpenDataBase(Me.FCX, Me.FCY) Then GoTo ErrExit
        sTmp = cSQL_SelUseNumText & ListTextFlag
        If Not OpenTable(m_Common.DT, sTmp, m_Messages.e_ShowMsg.OnError, Me.FCX, Me.FCY, Nothing) Then GoTo ErrExit
        ' The check is on column 0 being non-null, but the value read is column 1.
        If m_Common.DT.Rows.Count > 0 AndAlso Not IsDBNull(m_Common.DT.Rows(0).Item(0)) Then
            InfoTextFlag = CStr(m_Common.DT.Rows(0)(1))
        End If
        CloseTable(m_Common.DT)

        m_Messages.PlsDisable()
        If InfoTextFlag = "" Then
            m_Messages.Please(True, "Нет инфо.", Me.FCX, Me.FCY, 2.0!, ms_GeneralFunctions.enmColorThemes.Purple, _
                              True, True, 5, False, 35, False, False, FontNames.DefNameSerif, 9.75!, FontStyle.Bold)
        Else
            With f_810_Information
                .HeightForm = 400
                .TextFont = GetNewFont(FontNames.DefNameSerif, 9.75!, False, False, False, False)
                .FCX = Me.FCX : .FCY = Me.FCY
                .TextType = m_Common.e_TxtType.TXT : .Prompt = PromptTextFlag
                .TextOrFileName = InfoTextFlag
                .Title = "Информация."
                .ShowDialog()
            End With
        End If
ErrExit:
        CloseForm(f_810_Information)
        CloseTable(m_Common.DT)
        CloseDataBase(m_Common.DB)
        m_Messages.PlsDisable()
    End Sub

    ''' <summary>
    ''' Same lookup as ShowTextInfo, but it reads a file path from column 2 of the result. It asks
    ''' before opening, showing the row's CountTextFile value and the first 100 characters of the
    ''' path, and opens the path only on a Yes answer.
    ''' </summary>
    Private Sub ShowTextInfoFiles(ByVal ListID As Integer)
        On Error GoTo ErrExit
        If ListID < 0 Then GoTo ErrExit
        Dim InfoTextFlag As String = ""
        Dim InfoFileFlag As String = ""
        Dim ListTextFlag As String = dgvBooks.Rows(ListID).Cells(FieldName.CountListText).Value.ToString.Trim
        Dim TextFileFlag As String = dgvBooks.Rows(ListID).Cells(FieldName.CountTextFile).Value.ToString.Trim

        If ListTextFlag < "1" Then GoTo ErrExit
        m_Messages.PlsEnable(Me.FCX, Me.FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
        If Not OpenDataBase(Me.FCX, Me.FCY) Then GoTo ErrExit
        sTmp = cSQL_SelUseNumText & ListTextFlag
        If Not OpenTable(m_Common.DT, sTmp, m_Messages.e_ShowMsg.OnError, Me.FCX, Me.FCY, Nothing) Then GoTo ErrExit
        If m_Common.DT.Rows.Count > 0 AndAlso Not IsDBNull(m_Common.DT.Rows(0).Item(0)) Then
            InfoFileFlag = CStr(m_Common.DT.Rows(0)(2))
        End If

        CloseTable(m_Common.DT)
        m_Messages.PlsDisable()

        If InfoFileFlag.Length = 0 Then GoTo ErrExit
        InfoTextFlag = Lefts(InfoFileFlag, 100) & cAskFileNameLoad

        sTmp = "Открыть файл:" & TextFileFlag & "?" & vbCrLf & InfoTextFlag & "?"
        If m_Messages.MsgEx(sTmp, m_Messages.enmMsgTypes.mQuestion, Me.FCX, Me.FCY, "", enmColorTheme.Metalic) = m_Messages.enmMsgResult.mYes Then
            Process.Start(InfoFileFlag)
        End If

' Reached on success, on early exit and on error, so the table and database are closed on every
' path.
ErrExit:
        CloseTable(m_Common.DT)
        CloseDataBase(m_Common.DB)
        m_Messages.PlsDisable()

    End Sub

#End Region

End Class
