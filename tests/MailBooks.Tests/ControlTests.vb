Imports MailBooks

''' <summary>
''' The dialogs of the control library, each opened by its own caller as the program does and
''' answered by a timer that acts as the user once the dialog is on screen.
''' </summary>
Public Class ControlTests

    ''' <summary>
    ''' MsgEx blocks until its dialog closes, so everything the dialog shows is captured inside the
    ''' WhenShown action and checked only after MsgEx has returned.
    ''' </summary>
    <Fact>
    Public Sub MsgEx_ReturnsTheButtonTheUserClicks()
        Dim Title As String = "", CenterX As Integer = 0
        Dim Answer As m_Messages.enmMsgResult, AfterStray As m_Messages.enmMsgButtons
        Using New WhenShown(Of fs_Messages)(Sub(f)
                                                 Title = f.Text
                                                 ' MsgEx is given 400 as its first position, and the
                                                 ' test expects the dialog's horizontal middle within
                                                 ' one pixel of it; for example, Left 250 and Width
                                                 ' 300 give 400.
                                                 CenterX = f.Left + f.Width \ 2
                                                 ' A right-button release over Yes, and a left one dragged off it, answer nothing.
                                                 For Each Up As MouseEventArgs In {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0), New MouseEventArgs(MouseButtons.Left, 1, -50, 5, 0)}
                                                     ' OnMouseUp is protected, so reflection calls it on
                                                     ' btnYes directly. Point (5,5) lies over the button
                                                     ' but comes from the right button, while (-50,5) is
                                                     ' left of its edge.
                                                     GetType(BtnEx).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.btnYes, {Up})
                                                 Next
                                                 ' BtnClicked is read before any real click, so the
                                                 ' test can check that neither stray release recorded
                                                 ' Yes.
                                                 AfterStray = f.BtnClicked
                                                 ' Clicking No closes the dialog, which lets MsgEx
                                                 ' return mNo to Answer.
                                                 f.btnNo.RaiseEventClick()
                                             End Sub)
            Answer = m_Messages.MsgEx("Delete the book?", m_Messages.enmMsgTypes.mQuestion, 400, 300, "", enmColorTheme.Metalic)
        End Using
        Assert.Equal(m_Messages.enmMsgResult.mNo, Answer)
        Assert.NotEqual(m_Messages.enmMsgButtons.mBtnYes, AfterStray)
        ' The expected title is the literal string the dialog gets for a question message.
        Assert.Equal("Resource26", Title)
        Assert.InRange(CenterX, 399, 401)
    End Sub

    <Fact>
    Public Sub InputBoxEx_ReturnsTheTypedText()
        Dim Typed As String
        Using New WhenShown(Of fs_InputBox)(Sub(f)
                                                 f.txtInput.Text = "  Secret 1  "
                                                 f.btnOK.RaiseEventClick()
                                             End Sub)
            Typed = ms_InputBox.InputBoxEx("Password", "", "Ok", 500, 400, 420, enmColorTheme.Metalic, "", 16, 16, "", "", 15,
                                           ContentAlignment.MiddleLeft, "", "", 0, 0, True, False, True, False, False)
        End Using
        Assert.Equal("Secret 1", Typed)
    End Sub

    <Fact>
    Public Sub ListerEx_ReturnsTheRowTheSearchFinds()
        Dim DT As New DataTable
        DT.Columns.Add("Name", GetType(String))
        DT.Columns.Add("Year", GetType(String))
        ' Split gives two strings per row, which fill the Name and Year columns in order. The rows
        ' are added out of alphabetical order.
        For Each R As String In {"Alpha|1990", "Gamma|1985", "Beta|2001", "Delta|2010"}
            DT.Rows.Add(R.Split("|"c))
        Next
        Dim EX As New DGVEx
        ms_ListerEx.DGV_AddColumn(EX, "Name", "Name", True, 200)
        ms_ListerEx.DGV_AddColumn(EX, "Year", "Year", True, 60, ms_ListerEx.eDGV_ColType.Automatic, ms_ListerEx.eDGV_Align.Center)
        ' LSTS is state kept at module level that ListerEx reads. Clearing it first keeps settings
        ' from any earlier use out of this call.
        ms_ListerEx.ClearLSTS()
        ms_ListerEx.LSTS.Settings = ms_ListerEx.LSTS_Settings(ms_ListerEx.eLST_WorkModes.SelectOnly, 20, "Books")
        ms_ListerEx.LSTS.FastFind = ms_ListerEx.LSTS_FastFind(True, ms_ListerEx.eLST_FastFindAlign.Right, , , , , 0, "Find")
        ms_ListerEx.LSTS.Counter = ms_ListerEx.LSTS_Counter()

        Dim Shown As Integer = 0, AfterMiss As Object = "-", SelectedAfterMiss As String = ""
        Dim Picked As Object
        Using New WhenShown(Of fs_ListerEx)(Sub(f)
                                                 ' The count is taken as soon as the form shows: all
                                                 ' four rows of DT, before any search.
                                                 Shown = f.DGV.Rows.Count
                                                 ' A text no row starts with: the search finds nothing and Enter returns nothing.
                                                 f.txtFind.Text = "zzz"
                                                 ' The private key handler of the find box is called
                                                 ' with Enter (character 13), as a key press would
                                                 ' call it.
                                                 GetType(fs_ListerEx).GetMethod("dgv_find_KeyPress", BindingFlags.NonPublic Or BindingFlags.Instance) _
                                                     .Invoke(f, New Object() {f.txtFind, New KeyPressEventArgs(ChrW(13))})
                                                 ' After the failed search, Result stays Nothing and
                                                 ' the first row, Alpha, stays selected.
                                                 AfterMiss = f.Result
                                                 SelectedAfterMiss = CStr(f.DGV.SelectedRows(0).Cells(0).Value)
                                                 ' Lower-case "be" finds "Beta", so the search
                                                 ' ignores case. OK then returns that row.
                                                 f.txtFind.Text = "be"
                                                 f.btnOK.RaiseEventClick()
                                             End Sub)
            Picked = ms_ListerExCaller.ListerEx(EX, DT, 600, 400, Nothing)
        End Using
        Assert.Equal(4, Shown)
        Assert.Null(AfterMiss)
        Assert.Equal("Alpha", SelectedAfterMiss)
        ' ListerEx returns a string array whose first element is Nothing, followed by the chosen
        ' row's cells: Beta, then 2001.
        Assert.Equal({Nothing, "Beta", "2001"}, CType(Picked, String()))
    End Sub

    <Fact>
    Public Sub Information_ShowsTextAndFile()
        Dim RtfFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "mailbooks_info.rtf")
        ' The file holds a minimal RTF document, so the FILE case must load rich text rather than
        ' plain text.
        IO.File.WriteAllText(RtfFile, "{\rtf1\ansi Books sent today\par}")
        Dim Seen As New List(Of String)
        For Each Kind As m_Common.e_TxtType In {m_Common.e_TxtType.TXT, m_Common.e_TxtType.FILE}
            Dim fI As New f_810_Information
            With fI
                .TextType = Kind
                .TextOrFileName = If(Kind = m_Common.e_TxtType.TXT, "Books asked for", RtfFile)
                .Title = "Information"
                .Prompt = "Read and close"
            End With
            Using New WhenShown(Of f_810_Information)(Sub(f)
                                                           ' The RTB text is trimmed, so the line break that
                                                           ' RTF adds after the paragraph does not affect the
                                                           ' comparison.
                                                           Seen.Add(f.Text & ": " & f.RTB.Text.Trim)
                                                           f.btnExit.RaiseEventClick()
                                                       End Sub)
                fI.ShowDialog()
            End Using
            ' ShowDialog does not dispose the form when it closes, so each of the two instances is
            ' released here before the next one is made.
            ms_GeneralFunctions.CloseForm(fI)
        Next
        Assert.Equal({"Information: Books asked for", "Information: Books sent today"}, Seen)
    End Sub

End Class
