''' <summary>
''' A modal form for editing one book record, for editing or merging an author, for moving a book
''' set to another author, or for renaming a series everywhere it is used. Load reads the book id
''' from DGVR and loads three one-row tables: the book, its author (found through the book's author
''' id) and its annotation row. The option buttons pick which panel is live and which branch btnSave
''' runs. Searches for a move target fill the B_Move_* fields and txtMove, which btnSave then reads.
''' The tables and database stay open until FormClosing.
''' </summary>
Public Class f_105_MainBooks
  ''' <summary>
  ''' Friend flag set true by saves that change what a grid of books would show, so code outside the
  ''' form can read it after the form closes.
  ''' </summary>
  Friend RefreshGrid As Boolean = False
  ''' <summary>
  ''' Friend flag set true after an author merge or a book move, when more than the edited row has
  ''' changed.
  ''' </summary>
  Friend ReloadTables As Boolean = False
  ''' <summary>
  ''' Must be assigned before the form loads, because Load reads the book id from its CI.B_Book
  ''' cell.
  ''' </summary>
  Friend DGVR As DataGridViewRow = Nothing
  ''' <summary>
  ''' Author, book and annotation tables each hold the single row loaded in Load; FormClosing closes
  ''' all three.
  ''' </summary>
  Dim DT_B As DataTable = Nothing
  Dim DT_Mains As DataTable = Nothing
  Dim DT_Fulltext As DataTable = Nothing
  Dim DR_B As DataRow = Nothing   'author
  Dim DR_Mains As DataRow = Nothing   'book
  Dim DR_Fulltext As DataRow = Nothing   'fulltext
  ''' <summary>
  ''' Book id taken from DGVR; all three Load lookups are keyed on it, directly or through the book
  ''' row.
  ''' </summary>
  Dim ID_Book_Curr As Integer = 0
  Dim ID_A_Curr As Integer = 0
  ''' <summary>
  ''' Author id picked in B_Move_Author; btnSave writes it into every row of the book's set. It
  ''' stays 0 until a valid pick is made.
  ''' </summary>
  Dim ID_A_New As Integer = 0
  Dim ID_A_New2 As Integer = 0
  ''' <summary>
  ''' Text of the picked row, shown in the move confirmation message.
  ''' </summary>
  Dim B_Move_Old_Text As String = ""
  Dim B_Move_ID_Set As String = ""
  Dim B_Move_ID_Book As String = ""
  Dim B_Move_ID_Seria As String = ""
  ''' <summary>
  ''' Background of pnlBook in edit mode and in move mode.
  ''' </summary>
  Dim ColorOptBook As Color = Color.AliceBlue
  Dim ColorOptBook_Dis As Color = Color.FromArgb(224, 223, 227)

  Private Sub f_105_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ' Any runtime error in the load chain jumps to L7, which closes the form.
    On Error GoTo L7
    ' Val turns a non-numeric cell into 0 instead of raising an error.
    ID_Book_Curr = Val(DGVR.Cells(CI.B_Book).Value)
    If Not OpenDataBase(FCX, FCY) Then
      GoTo L7
    End If
    ' The three lookups must run in this order: the author query needs the author id read from the
    ' book row.
    If Not OpenTable(DT_Mains, CS.GetSel_B_A & ID_Book_Curr.ToString, 1, FCX, FCY) Then
      GoTo L7
    End If
    ' If any lookup comes back with no rows, a warning is shown and control falls through to L7,
    ' so the form closes.
    If DT_Mains.Rows.Count = 0 Then
      MsgEx(CS.MSG_5, enmMsgTypes.mWarning, FCX, FCY)
    Else
      DT_Mains.TableName = cTables.B_M

      DR_Mains = DT_Mains.Rows(0)
      ID_A_Curr = DR_Mains.Item(CI.B_M_ID_A)

      If Not OpenTable(DT_B, CS.GetSel_A & ID_A_Curr.ToString, 1, FCX, FCY) Then
        GoTo L7
      End If
      If DT_B.Rows.Count = 0 Then
        MsgEx(CS.MSG_6, enmMsgTypes.mWarning, FCX, FCY)
      Else
        DT_B.TableName = cTables.A

        DR_B = DT_B.Rows(0)

        If Not OpenTable(DT_Fulltext, CS.GetSel_B_Sua & ID_Book_Curr.ToString, 1, FCX, FCY) Then
          GoTo L7
        End If
        If DT_Fulltext.Rows.Count = 0 Then
          MsgEx(CS.MSG_11, enmMsgTypes.mWarning, FCX, FCY)
        Else
          DT_Fulltext.TableName = cTables.B_Sua
          DR_Fulltext = DT_Fulltext.Rows(0)

          'AUTHOR
          txtAuthor.Tag = 0
          btnAuthor.Tag = ""

          'EDIT a BOOK
          txtAName.Text = DR_B.Item(CI.A_Name)   'name Author
          txtName.Text = DR_Mains.Item(CI.B_M_Name)    'name Book
          txtSeria.Text = DR_Mains.Item(CI.B_M_Seria)   'seria
          txtPart.Text = DR_Mains.Item(CI.B_M_Part)  'part
          txtYear.Text = DR_Mains.Item(CI.B_M_Year)   'year
          txtLang.Text = DR_Mains.Item(CI.B_M_Lang)  'lang
          txtGenre.Text = DR_Mains.Item(CI.B_M_Genre)  'genre
          txtAnnotation.Text = DR_Fulltext.Item(CI.B_Sua_Ann)   'annotation
          ' Modified is cleared after the fields are filled by code, so only the user's later
          ' typing counts as an edit; btnSave uses these flags to decide what to write.
          For Each c In pnlAuthor.Controls.OfType(Of TxtEx)()
            c.Modified = False
          Next
          For Each c In pnlBook.Controls.OfType(Of TxtEx)()
            c.Modified = False
          Next
          TTT.SetToolTip(btnBook, cTools.MoveFrom + DR_B.Item(CI.A_Name))
          TTT.SetToolTip(btnSimilar, cTools.SimilarAuthors + DR_B.Item(CI.A_Name))
          TTT.SetToolTip(btnAll, cTools.AllAuthors)
          TTT.SetToolTip(btnGenre, cTools.OpenGenres)
          TTT.SetToolTip(btnSeria, cTools.OpenSerias)
          ' optBook runs first so that pnlBook is enabled and the other panels are disabled.
          ' DoEvents lets that take effect before optEdit sets up the edit layout.
          optBook.RaiseEventClick()
          Application.DoEvents()
          optEdit.RaiseEventClick()
          PlsDisable()
          ' Returning here skips L7, so a complete load keeps the form open.
          Return
        End If
      End If
    End If
' Reached on an error or when a row is missing.
L7:
    PlsDisable()
    Close()
  End Sub

  Private Sub f_105_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
    txtName.Focus()
  End Sub


  ''' <summary>
  ''' Releases the three loaded tables and the database however Load ended.
  ''' </summary>
  Private Sub f_105_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    CloseTable(DT_B)
    CloseTable(DT_Mains)
    CloseTable(DT_Fulltext)
    CloseDataBase(DB)
  End Sub
  ''' <summary>
  ''' Makes pnlData and its labels take pnlBook's normal or disabled colour whenever pnlBook is
  ''' switched on or off.
  ''' </summary>
  Private Sub pnlBook_BackColor_Enabed_Disabled(sender As Object, e As System.EventArgs) Handles pnlBook.EnabledChanged
    If pnlBook.Enabled Then
      pnlData.BackColor = pnlBook.BackColor
      For Each c As Label In pnlData.Controls.OfType(Of Label)
        c.BackColor = pnlBook.BackColor
      Next
    Else
      pnlData.BackColor = pnlBook.BackColorDis
      For Each c As Label In pnlData.Controls.OfType(Of Label)
        c.BackColor = pnlBook.BackColorDis
      Next
    End If
  End Sub

  ''' <summary>
  ''' Acts only while pnlBook is enabled. When pnlBook is disabled, the colour set by the handler
  ''' above stays in place.
  ''' </summary>
  Private Sub pnlData_EnabledChanged(sender As Object, e As System.EventArgs) Handles pnlData.EnabledChanged
    If pnlBook.Enabled Then
      If pnlData.Enabled Then
        pnlData.BackColor = pnlBook.BackColor
        For Each c As Label In pnlData.Controls.OfType(Of Label)
          c.BackColor = pnlBook.BackColor
        Next
      Else
        pnlData.BackColor = pnlBook.BackColorDis
        For Each c As Label In pnlData.Controls.OfType(Of Label)
          c.BackColor = pnlBook.BackColorDis
        Next
      End If
    End If
  End Sub

  ''' <summary>
  ''' Edit mode: the name fields and data panel are editable, and the three move-search buttons are
  ''' off. txtMove is cleared, so an earlier move pick has to be made again.
  ''' </summary>
  Private Sub optEdit_Click(sender As Object, e As System.EventArgs) Handles optEdit.Click
    If optEdit.Checked Then
      pnlBook.BackColor = ColorOptBook
      txtAName.Enabled = True
      txtName.Enabled = True
      txtMove.Text = ""
      btnBook.Enabled = False
      btnSimilar.Enabled = False
      btnAll.Enabled = False
      optAuthor.Enabled = True
      pnlData.Enabled = True
      txtName.Focus()
    End If
  End Sub

  ''' <summary>
  ''' Move mode: the name fields and data panel are locked, author editing is unavailable, and the
  ''' search buttons are on. txtMove is cleared, and btnSave refuses a move while it is empty.
  ''' </summary>
  Private Sub optMove_Click(sender As Object, e As System.EventArgs) Handles optMove.Click
    If optMove.Checked Then
      pnlBook.BackColor = ColorOptBook_Dis
      txtAName.Enabled = False
      txtName.Enabled = False
      txtMove.Text = ""
      btnBook.Enabled = True
      btnSimilar.Enabled = True
      btnAll.Enabled = True
      optAuthor.Enabled = False
      pnlData.Enabled = False
      txtMove.Focus()
    End If
  End Sub

  ''' <summary>
  ''' The three option handlers each enable exactly one of pnlAuthor, pnlSeria and pnlBook. btnSave
  ''' branches on the same options.
  ''' </summary>
  Private Sub optAuthor_Click(sender As Object, e As System.EventArgs) Handles optAuthor.Click
    If optAuthor.Checked Then
      pnlAuthor.Enabled = True
      pnlSeria.Enabled = False
      pnlBook.Enabled = False
      txtAuthor.Focus()
    End If
  End Sub
  Private Sub optSeria_Click(sender As Object, e As System.EventArgs) Handles optSeria.Click
    If optSeria.Checked Then
      pnlAuthor.Enabled = False
      pnlSeria.Enabled = True
      pnlBook.Enabled = False
      txtOldSeria.Focus()
    End If
  End Sub
  Private Sub optBook_Click(sender As Object, e As System.EventArgs) Handles optBook.Click
    If optBook.Checked Then
      pnlAuthor.Enabled = False
      pnlSeria.Enabled = False
      pnlBook.Enabled = True
      txtName.Focus()
    End If
  End Sub

  ''' <summary>
  ''' Runs one of three candidate searches, lets the user pick a row, and stores the pick in
  ''' ID_A_New, the B_Move_* fields and txtMove for btnSave.
  ''' </summary>
  Private Sub B_Move_Author(ByVal Similar_Type As Byte)
    '--------------------- Similar_Type = 1
    'Слича всички от книги със същите автор и серия
    '--------------------- Similar_Type = 2
    'Слича всички от книги със същият автор
    '--------------------- Similar_Type = 3
    'Слича всички от автор ако не открие от всички 
    'Слича всички от книги със същия автор и 4 буквите от заглавието
    Dim DT_Tmp As DataTable = Nothing
    On Error GoTo L7
    PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)

    ' Reset first, so a cancelled or rejected pick leaves txtMove empty and btnSave will not move
    ' anything.
    ID_A_New = 0
    ID_A_New2 = 0
    B_Move_Old_Text = ""
    txtMove.Text = ""
    ' Type 1 builds the query from the book's series text and the author id; type 2 from the
    ' book's author id; any other value from the book's year. Quotes are doubled so the value can
    ' sit inside a quoted literal.
    If Similar_Type = 1 Then
      sTmp = CS.GetSel_Main_By_Seria + DR_Mains.Item(CI.B_M_Seria).ToString.Replace("'", "''") + CS.GetSel_Main_By_Seria2 + DR_B(CI.A_ID).ToString + CS.GetSel_Main_By_Seria_End
    ElseIf Similar_Type = 2 Then
      sTmp = CS.GetSel_Main_By_IDA + DR_Mains.Item(CI.B_M_ID_A).ToString + CS.GetSel_Main_By_IDA_End
    Else
      sTmp = CS.GetSel_Main + DR_Mains.Item(CI.B_M_Year).ToString.Replace("'", "''") + CS.GetSel_Main_End
    End If
    If Not OpenTable(DT_Tmp, sTmp, 1, FCX, FCY) Then GoTo L7
    If Similar_Type = 2 Then
      ' Only type 2 narrows the rows further, using the author's AuthorLatName value, "Book" and
      ' 4.
      DT_Tmp = GetSimilarAuthors(DT_Tmp, DR_B.Item("AuthorLatName"), "Book", 4)
    End If

    If DT_Tmp.Rows.Count = 0 Then
      GoTo L7
    End If

    ' Returns Nothing when the user cancels. Otherwise it returns a row read by index: 6 and 7 are
    ' the new author ids, 1 is the display text, and 2 to 4 are the set, book and series values.
    Dim RowsPossibleMoves As Object = SelectBookForAuthor(DT_Tmp, FCX, FCY, cForms.Authors, Me)
    System.Windows.Forms.Application.DoEvents()
    If RowsPossibleMoves Is Nothing Then GoTo L7 'Отказ от избор

    ' A pick by the book's current author is refused. For example, if the book has author id 15
    ' and element 6 is "15", MSG_22 is shown and nothing is stored.
    If Val(RowsPossibleMoves(6)) = DR_Mains(CI.B_M_ID_A) Then

      MsgEx(CS.MSG_22, enmMsgTypes.mWarning, FCX, FCY)
      GoTo L7
    End If
    ID_A_New = Val(RowsPossibleMoves(6))
    ID_A_New2 = Val(RowsPossibleMoves(7))
    B_Move_Old_Text = RowsPossibleMoves(1)
    B_Move_ID_Set = RowsPossibleMoves(2)
    B_Move_ID_Book = RowsPossibleMoves(3)
    B_Move_ID_Seria = RowsPossibleMoves(4)
    txtMove.Text = RowsPossibleMoves(2)
' Reached on success too, so the temporary table is always closed and the busy indicator is
' hidden.
L7:
    CloseTable(DT_Tmp)
    PlsDisable()
  End Sub

  ''' <summary>
  ''' Clears the author fields, then fills them from the author picker. Tag holds the author id, and
  ''' AccessibleDescription holds the name as picked; btnSave compares against it to detect a
  ''' rename.
  ''' </summary>
  Private Sub btnAuthor_Click(sender As Object, e As System.EventArgs) Handles btnAuthor.Click
    On Error GoTo L0
    txtAuthor.Text = ""
    txtAuthor.Tag = 0
    txtAuthor.AccessibleDescription = ""

    txtAuthor2.Text = ""
    txtAuthor3.Text = ""
    txtAuthor4.Text = ""

    Dim RowsA As Object = SelectAuthorFull(FCX, FCY, cForms.Authors, Me)
    ' On cancel the fields stay empty and Tag stays 0, which btnSave treats as a new author.
    If RowsA Is Nothing Then Return

    txtAuthor.Text = RowsA(1)
    txtAuthor.Tag = CInt(Val(RowsA(2)))
    txtAuthor.AccessibleDescription = RowsA(1)
    txtAuthor2.Text = RowsA(4)
    txtAuthor3.Text = RowsA(6)
    txtAuthor4.Text = RowsA(8)
    ' Cleared so that only names the user changes after the pick count as edits.
    txtAuthor.Modified = False
    txtAuthor2.Modified = False
    txtAuthor3.Modified = False
    txtAuthor4.Modified = False
    txtAuthor.Focus()
L0:
  End Sub

  Private Sub btnOldSeria_Click(sender As Object, e As System.EventArgs) Handles btnOldSeria.Click
    On Error Resume Next
    ' An empty return means nothing was picked, and the current text is kept.
    Dim RetString As String = SelectSeria("", FCX, FCY, Me)
    If RetString.Length > 0 Then
      txtOldSeria.Text = RetString
    End If
  End Sub
  Private Sub btnNewSeria_Click(sender As Object, e As System.EventArgs) Handles btnNewSeria.Click
    On Error Resume Next
    Dim RetString As String = SelectSeria("", FCX, FCY, Me)
    If RetString.Length > 0 Then
      txtNewSeria.Text = RetString
    End If
  End Sub
    
  Private Sub btnBook_Click(sender As Object, e As System.EventArgs) Handles btnBook.Click
    B_Move_Author(1)
  End Sub

  Private Sub btnSimilar_Click(sender As Object, e As System.EventArgs) Handles btnSimilar.Click
    B_Move_Author(2)
  End Sub

  Private Sub btnAll_Click(sender As Object, e As System.EventArgs) Handles btnAll.Click
    B_Move_Author(3)
  End Sub

  Private Sub btnSeria_Click(sender As Object, e As System.EventArgs) Handles btnSeria.Click
    On Error Resume Next
    ' Passes the current language text to the series picker. Unlike the old and new series
    ' buttons, this one does not pass an empty string.
    Dim RetString As String = SelectSeria(txtLang.Text, FCX, FCY, Me)
    If RetString.Length > 0 Then
      txtSeria.Text = RetString
    End If
  End Sub
 
  Private Sub btnGenre_Click(sender As Object, e As System.EventArgs) Handles btnGenre.Click
    On Error Resume Next
    ' The genre info message appears only while the setting is empty; saving "1" suppresses it on
    ' later clicks.
    If GetSetting(ceProgram, ceSettings, ceSett_Genres_Info, "") = "" Then
      Please(True, cRegistryGenres, FCX, FCY, 2.5, ms_GeneralFunctions.enmColorThemes.Blue, True, True, 5, False, 35, False, False, cGenres_Info, 9.75, FontStyle.Bold)
      SaveSetting(ceProgram, ceSettings, ceSett_Genres_Info, "1")
    End If
    With f_600_Genres
      .FCX = FCX
      .FCY = FCY
      ' Tells the dialog whether the genre field already has text.
      .GenreExists = IIf(txtGenre.TextLength = 0, False, True)
      .ShowDialog(Me)
      ' The genre text is copied back only when the dialog reports data, and it is read before
      ' CloseForm disposes of the dialog.
      If .DataExists Then
        txtGenre.Text = .txtGenres.Text
      End If
    End With
    CloseForm(f_600_Genres)
    txtAnnotation.Focus()
    On Error GoTo 0
  End Sub

  Private Sub btnPart_Click(sender As Object, e As System.EventArgs) Handles btnPart.Click
    On Error Resume Next
    ' An empty result keeps the current part text.
    Dim RetString As String = SetNewPart(FCX, FCY)
    If RetString.Length > 0 Then
      txtPart.Text = RetString
    End If
    txtPart.Focus()
    On Error GoTo 0
  End Sub

  Private Sub btnExit_Click(sender As Object, e As System.EventArgs) Handles btnExit.Click
    Close()
  End Sub

  ''' <summary>
  ''' Branches on optAuthor, then optBook (edit or move), then optSeria. L7 is the success exit: it
  ''' shows the write message and closes the form. L9 is the failure exit: it only cleans up, so the
  ''' form stays open.
  ''' </summary>
  Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
    Dim DT_Tmp As DataTable = Nothing

    ' Unexpected errors go to the failure exit.
    On Error GoTo L9
    Dim rowA_Curr As DataRow() = Nothing
    Dim Need_4_Warning As Boolean = False
    Dim Msg_Warning As String = CS.MSG_41
    'SAVE AUTHOR
    '------------------------------------------------------------------------
    PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
    ' Author save: either updates the chosen author or, if the name is new, inserts one. Then it
    ' rewrites all name columns of that author row.
    If optAuthor.Checked Then
      Dim A_Name As String = txtAuthor.Text.Trim
      Dim ID_A As Integer = txtAuthor.Tag
      Dim A_Exists As Boolean = False

      If A_Name.Length = 0 Then
        MsgEx(CS.MSG_1, enmMsgTypes.mWarning, FCX, FCY)
        txtAuthor.Focus()
        GoTo L9
      Else

        ' The name is normalised before comparing. If it matches the picked name and names 2 to 4
        ' are untouched, there is nothing to write, and control jumps to the success exit.
        A_Name = RepairName(A_Name, eChkNames.Author)
        If A_Name = txtAuthor.AccessibleDescription AndAlso
           Not txtAuthor2.Modified AndAlso
           Not txtAuthor3.Modified AndAlso
           Not txtAuthor4.Modified Then
          GoTo L7
        End If
        Dim A_NameLat As String = CyrToLat(A_Name, True)
        ' Tag 0 (no author picked) looks the author up by Latin name; a picked author is looked up
        ' by id.
        If ID_A = 0 Then      'New author
          sTmp = CS.GetSel_A_Check & A_NameLat.Replace("'", "''") & "'"
        Else        'Edit old author A_Name
          sTmp = CS.GetSel_A_Check_ID & ID_A.ToString
        End If
        If Not OpenTable(DT_Tmp, sTmp, 1, FCX, FCY) Then GoTo L9
        Dim CountAutors As Integer = DT_Tmp.Rows.Count
        Dim A_N2 As String = RepairName(txtAuthor2.Text.Trim, eChkNames.Author)
        Dim A_N3 As String = RepairName(txtAuthor3.Text.Trim, eChkNames.Author)
        Dim A_N4 As String = RepairName(txtAuthor4.Text.Trim, eChkNames.Author)
        Dim A_N2Lat As String = CyrToLat(A_N2, True)
        Dim A_N3Lat As String = CyrToLat(A_N3, True)
        Dim A_N4Lat As String = CyrToLat(A_N4, True)
        ' No rows with Tag 0 means a new author, and AddNewAuthor returning 0 means the insert
        ' failed. No rows with a non-zero Tag means the picked id no longer exists.
        If CountAutors = 0 Then 'New author
          If ID_A = 0 Then
            ID_A = AddNewAuthor(A_Name, A_NameLat)
            If ID_A = 0 Then
              MsgEx(CS.MSG_66, enmMsgTypes.mStop, FCX, FCY)
              GoTo L9
            End If
          Else
            MsgEx(CS.MSG_55 & ID_A.ToString & ".", enmMsgTypes.mWarning, FCX, FCY)
            GoTo L9
          End If
        Else
          ' A typed name whose Latin form matches an existing author reuses that author's id
          ' instead of inserting a duplicate.
          A_Exists = True
          ID_A = DT_Tmp.Rows(0).Item(CI.A_ID)
        End If
        ' The full author row is re-read by id before all name and Latin columns are overwritten.
        sTmp = CS.GetSel_A_By_IDA & ID_A.ToString
        If Not OpenTable(DT_Tmp, sTmp, 1, FCX, FCY) Then GoTo L9

        DT_Tmp.TableName = cTables.A
        If DT_Tmp.Rows.Count = 0 Then
          MsgEx(CS.MSG_93 & ID_A.ToString & CS.MSG_29, enmMsgTypes.mWarning, FCX, FCY)
          GoTo L9
        End If

        With DT_Tmp.Rows(0)
          .BeginEdit()
          .Item(CI.A_ID) = ID_A
          .Item(CI.A_Name) = A_Name
          .Item(CI.A_Set) = A_NameLat
          .Item(CI.A_N2) = A_N2
          .Item(CI.A_N2Lat) = A_N2Lat
          .Item(CI.A_N3) = A_N3
          .Item(CI.A_N3Lat) = A_N3Lat
          .Item(CI.A_N4) = A_N4
          .Item(CI.A_N4Lat) = A_N4Lat
          .EndEdit()
        End With

        If Not UpdateTable(DT_Tmp, , 1, FCX, FCY) Then
          GoTo L9
        Else
          PlsDisable()
          ' Renaming an existing author affects every book of that author, so both caller flags
          ' are set instead of showing the plain success message.
          If A_Exists AndAlso A_Name <> txtAuthor.AccessibleDescription Then
            MsgEx(CS.Msg_68, enmMsgTypes.mInfo, FCX, FCY)
            ReloadTables = True
            RefreshGrid = True
          Else
            DataActionMsg(enmDataTypes.Data, enmOperTypes.WRITE, enmSuccess.YES, 1, FCX, FCY)
          End If
        End If
        ' The author branch closes the form itself instead of going through L7.
        CloseTable(DT_Tmp)
        Close()
        Return
      End If
    End If
    'SAVE A BOOK
    '------------------------------------------------------------------------
    If optBook.Checked Then
      ' The book branch uses the author name as loaded, not the author panel, when it updates
      ' DT_Full rows.
      Dim A_Name As String = txtAName.Text 'origunal Author name
      Dim B_Name As String = txtName.Text
      Dim T_Part As String = txtPart.Text.Trim
      Dim T_Lang As String = txtLang.Text
      Dim ID_A As Integer = DR_B.Item(CI.A_ID)

      Dim ID_B As Integer = DR_Mains.Item(CI.B_M_ID)

      ' A move needs a target in txtMove. It is refused if the name or part was also edited,
      ' because moving and editing are not combined in one save.
      If optMove.Checked Then
        If txtMove.Text = "" Then
          MsgEx(CS.MSG_92, enmMsgTypes.mWarning, FCX, FCY)
          txtMove.Focus()
          GoTo L9
        End If

        If txtName.Modified OrElse txtPart.Modified Then
          MsgEx(CS.MSG_13, enmMsgTypes.mWarning, FCX, FCY)
          GoTo L9
        End If

        PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
        ' Loads every row that shares the book's set id. Their count appears in the confirmation
        ' message, and all of them are moved.
        sTmp = CS.GetSel_B_Set & DR_Mains.Item(CI.B_M_ID_Set).ToString
        If Not OpenTable(DT_Tmp, sTmp, 1, FCX, FCY) Then GoTo L9
        Dim Book_Book_Count As Integer = DT_Tmp.Rows.Count
        If Book_Book_Count = 0 Then
          MsgEx(CS.MSG_65, enmMsgTypes.mWarning, FCX, FCY)
          GoTo L9
        End If

        sTmp = (CS.MSG_61 & Book_Book_Count.ToString & CS.MSG_62 & vbCrLf) +
               DR_Mains.Item(CI.B_M_Name) + CS.MSG_Move_1 + CS.MSG_Move_2 + CS.MSG_Move_3 +
               txtAName.Text + CS.MSG_Move_4 + CS.MSG_Move_5 + CS.MSG_Move_6 +
               txtMove.Text + CS.MSG_Move_7 + CS.MSG_Move_8 + CS.MSG_Move_9 +
               B_Move_Old_Text + CS.MSG_Move_10 + CS.MSG_60_2

        ' Answering No leaves everything unchanged.
        If MsgEx(sTmp, enmMsgTypes.mQuestion, FCX, FCY, CS.MSG_59, enmColorTheme.Metalic) = enmMsgResult.mNo Then
          GoTo L9
        End If

        DT_Tmp.TableName = cTables.B_M
        ' Each row of the set gets the new author id; for a set of 3 rows, all 3 are reassigned in
        ' one UpdateTable call.
        For Each row As DataRow In DT_Tmp.Rows
          With row
            .BeginEdit()
            .Item(CI.B_M_ID_A) = ID_A_New
            .EndEdit()
          End With
        Next
        If Not UpdateTable(DT_Tmp, , 1, FCX, FCY) Then
          GoTo L9
        End If
        ' Stays false unless the optional delete that follows succeeds.
        RefreshGrid = False
        If MsgEx(CS.MSG_58, enmMsgTypes.mQuestion, FCX, FCY) = enmMsgResult.mYes Then
          ' A negative result from DeleteRecords means failure and shows a red notice. Otherwise
          ' the local book row is also deleted, so it matches the database.
          If DeleteRecords(CS.Delete_B & DR_Mains.Item(CI.B_M_ID).ToString) < 0 Then
            Please(True, CS.MSG_70, FCX, FCY, 1, ms_GeneralFunctions.enmColorThemes.Red, True, True, 5, False, 35, False, False, CS.MSG_69, 9.75, FontStyle.Bold)
          Else
            DR_Mains.Delete()
            RefreshGrid = True

          End If

        End If
        MsgEx(CS.MSG_3, enmMsgTypes.mInfo, FCX, FCY)
        CloseTable(DT_Tmp)
        PlsDisable()
        ' Set after every completed move, whether or not the delete was chosen.
        ReloadTables = True
        Close()
        Return
      End If
      ' Edit path: normalise the name and series and derive the Latin form used as the book's set
      ' key.
      B_Name = RepairName(B_Name, eChkNames.Book)
      Dim b_B_Name_LAtName As String = CyrToLat(B_Name, True)
      Dim b_Ed_Set As Boolean = False
      Dim B_Seria As String = RepairName(txtSeria.Text.Trim, eChkNames.Seria)
      ' Any edited text box in pnlData, or an edited name, means there is something to save.
      ' Otherwise control jumps to the success exit without writing.
      For Each tx As TxtEx In pnlData.Controls.OfType(Of TxtEx)()
        If tx.Modified Then
          b_Ed_Set = True
          Exit For
        End If
      Next

      If Not b_Ed_Set AndAlso Not txtName.Modified Then GoTo L7

      ' The duplicate check runs only when the name or part differs from the stored values. For
      ' example, part "2" changed to "3" checks author id, Latin name, part "3" and language for
      ' an existing book.
      If B_Name <> DR_Mains.Item(CI.B_M_Name) OrElse
         T_Part <> DR_Mains.Item(CI.B_M_Part) Then

        'Проверка за съществуване на книга със същото име
        sTmp = CS.GetSel_B_Set_Name & ID_A.ToString & CS.GetSel_B_Set_Name2 & b_B_Name_LAtName.Replace("'", "''") &
               CS.GetSel_B_Set_Name3 & T_Part.Replace("'", "''") & CS.GetSel_B_Set_Name4 & T_Lang.Replace("'", "''") & "'"

        ' An existing match only asks for confirmation; answering Yes saves anyway.
        If Not OpenTable(DT_Tmp, sTmp, 1, FCX, FCY) Then GoTo L9
        If DT_Tmp.Rows.Count > 0 Then
          If MsgEx(CS.MSG_26, enmMsgTypes.mQuestion, FCX, FCY) = enmMsgResult.mNo Then
            GoTo L9
          End If
        End If
        CloseTable(DT_Tmp)
      End If
      ' The stored Latin set key is rewritten along with the name, so renaming a book also changes
      ' its set key.
      With DR_Mains
        .BeginEdit()
        .Item(CI.B_M_Name) = B_Name
        .Item(CI.B_M_Seria) = B_Seria
        .Item(CI.B_M_Part) = T_Part
        .Item(CI.B_M_Year) = txtYear.Text.Trim
        .Item(CI.B_M_Lang) = T_Lang
        .Item(CI.B_M_Genre) = txtGenre.Text.Trim
        .Item(CI.B_M_B_Set) = b_B_Name_LAtName
        If txtAnnotation.Text.Trim = "" Then
          .Item(CI.B_M_Annot) = ""
        Else
          .Item(CI.B_M_HasAnnot) = cYes
        End If
        .EndEdit()
      End With

      'Обновяване на таблицата B_M
      If Not UpdateTable(DT_Mains, , 0) Then
        ' A failed write of the book row stops the save before the annotation or the in-memory
        ' tables are touched.
        MsgEx(CS.MSG_27, enmMsgTypes.mWarning, FCX, FCY)
        GoTo L9
      End If

      ' The annotation row is written only when its text box was edited.
      If txtAnnotation.Modified Then
        With DR_Fulltext
          .BeginEdit()
          .Item(CI.B_Sua_Ann) = txtAnnotation.Text.Trim
          .EndEdit()
        End With
        If Not UpdateTable(DT_Fulltext, , 1, FCX, FCY) Then
          MsgEx(CS.MSG_14, enmMsgTypes.mWarning, FCX, FCY)
          GoTo L9
        End If
      End If

      'Обновяване на редовете от DT_Main
      On Error Resume Next
      ' DT_Main and DT_Full are updated in memory after the database writes, with errors
      ' suppressed. A missing row or an error only raises Need_4_Warning, and a single warning is
      ' shown at the end; the save still counts as successful.
      rowA_Curr = DT_Main.Select(CS.Select_B & DR_Mains.Item(CI.B_M_ID).ToString)
      If rowA_Curr.Length = 0 Then
        Need_4_Warning = True
      Else
        With rowA_Curr(0)
          .BeginEdit()
          .Item(CI.B_Name) = B_Name
          .Item(CI.B_Seria) = B_Seria
          .Item(CI.B_Part) = T_Part
          .Item(CI.B_Year) = txtYear.Text.Trim
          .Item(CI.B_Lang) = T_Lang
          .Item(CI.B_Genre) = txtGenre.Text.Trim
          If txtAnnotation.Text.Trim = "" Then
            .Item(CI.B_Annot) = ""
          Else
            .Item(CI.B_HasAnnot) = cYes
          End If
          .Item(CI.B_Set) = b_B_Name_LAtName
          .EndEdit()
        End With
      End If
      If Err.Number <> 0 Then
        Need_4_Warning = True
        Err.Clear()
      End If

      'Обновяване на редовете от B_Full
      On Error Resume Next
      rowA_Curr = DT_Full.Select(CS.Select_B_Sua & DR_Mains.Item(CI.B_M_ID).ToString)

      If rowA_Curr.Length = 0 Then
        Need_4_Warning = True
      Else

        ' Every matching DT_Full row gets the new name, series and part, plus the author name as
        ' loaded.
        For Each row As DataRow In rowA_Curr
          With row
            .BeginEdit()
            .Item(CI.B_Sua_A_Name) = A_Name
            .Item(CI.B_Sua_Name) = B_Name
            .Item(CI.B_Sua_Seria) = B_Seria
            .Item(CI.B_Sua_Part) = T_Part
            .EndEdit()
          End With
        Next
      End If
      If Err.Number <> 0 Then
        Need_4_Warning = True
        Err.Clear()
      End If
      If Need_4_Warning Then
        MsgEx(Msg_Warning, enmMsgTypes.mWarning, FCX, FCY)
      End If
    End If
    'SAVE A SERIA
    '------------------------------------------------------------------------
    If optSeria.Checked Then
      ' Series rename: the old name is required, and an empty new name is allowed after
      ' confirmation, which clears the series.
      Dim B_Seria_Old As String = txtOldSeria.Text
      Dim B_Seria_New As String = txtNewSeria.Text.Trim

      If txtOldSeria.TextLength = 0 Then
        MsgEx(CS.Msg_54, enmMsgTypes.mWarning, FCX, FCY)
        txtOldSeria.Focus()
        GoTo L9
      End If
      If txtNewSeria.TextLength = 0 Then
        If MsgEx(CS.MSG_17, enmMsgTypes.mQuestion, FCX, FCY) = enmMsgResult.mNo Then
          GoTo L9
        End If
      End If
      ' Identical old and new names are rejected, because they would change nothing.
      If B_Seria_Old = B_Seria_New Then
        MsgEx(CS.MSG_95, enmMsgTypes.mWarning, FCX, FCY)
        txtNewSeria.Focus()
        GoTo L9
      End If

      'Обновяване на таблицата B_Sua
      sTmp = CS.GetSel_B_Sua_Seria & txtOldSeria.Text.Replace("'", "''") & "'"
      ' Every row holding the old series text is changed in the database, then the matching
      ' DT_Main rows are changed in memory.
      If Not OpenTable(DT_Tmp, sTmp, 1, FCX, FCY) Then GoTo L9
      DT_Tmp.TableName = cTables.B_Sua
      For Each row As DataRow In DT_Tmp.Rows
        With row
          .BeginEdit()
          .Item(CI.B_Sua_Seria) = B_Seria_New
          .EndEdit()
        End With
      Next
      If Not UpdateTable(DT_Tmp, , 1, FCX, FCY) Then
        GoTo L9
      End If

      rowA_Curr = DT_Main.Select(CS.GetWhereOldSeria & txtOldSeria.Text.Replace("'", "''") & "'")
      For Each row As DataRow In rowA_Curr
        With row
          .BeginEdit()
          .Item(CI.B_Seria) = B_Seria_New
          .EndEdit()
        End With
      Next

    End If
    ' Reached by the book-edit and series paths, so the caller refreshes its grid.
    RefreshGrid = True
' Success exit: clean up, report the write and close the form.
L7:
    CloseTable(DT_Tmp)
    PlsDisable()

    DataActionMsg(enmDataTypes.Data, enmOperTypes.WRITE, enmSuccess.YES, 1, FCX, FCY)
    Close()
    Return
' Failure exit: clean up only, so the user can correct the input and save again.
L9:
    CloseTable(DT_Tmp)
    PlsDisable()
  End Sub
End Class
