''' <summary>
''' Shows a DataTable in a grid dialog whose buttons, prompt, counter and quick-find box are sized
''' and placed from the LSTS setting collections when the form loads. The Load handler fills the
''' grid through DGV_Fill and DGV_Sizes, then stacks prompt, mark button, counter, grid panel, find
''' box and button row downward with a running Top value that finally sets the form height. Every
''' button except OK goes into the btnExit_Click(eLST_Buttons) overload, which records the pressed
''' button in LSTS.Settings(Ntv), hands the action to ListerDistributorEx and acts on the returned
''' reaction by refilling, shrinking or closing. OK, Enter in the find box and double-click go
''' through Connect_Data, which builds Result from the ticked rows or the selected row and then
''' closes. The find box gets focus back through the one-shot tmrFocus, and its text sorts, selects
''' or filters grid rows in txtFind_TextChanged; DGV and DT must be assigned before the form loads.
''' </summary>
Public Class fs_ListerEx : Inherits RForm

#Region "Поле користени от много процедури/методи/ и т.н...."

    ''' <summary>
    ''' The grid the form lists into. The caller must assign it before Load, which sets its border,
    ''' fills it, then reparents and docks it inside PNL; being WithEvents, the grid handlers below
    ''' attach to whatever instance is assigned.
    ''' </summary>
    Friend WithEvents DGV As DGVEx = Nothing
    ''' <summary>
    ''' Read by Load, by the refill after a button action and by Connect_Data; a delete that leaves
    ''' it with zero rows closes the form.
    ''' </summary>
    Friend DT As DataTable = Nothing ' Таблицата - източник на стойности за полетата.
    ''' <summary>
    ''' Connect_Data sets it to an ArrayList, a string array whose element 0 is unused, or a string,
    ''' depending on mode and result type. Any other way of closing leaves it at Nothing.
    ''' </summary>
    Public Result As Object = Nothing ' Резултант. Очаква се стойност, ако формата е извикана като модална функция.
    ''' <summary>
    ''' Set once in Load from LSTS.Settings(Wmd). It selects the visible buttons and their layout,
    ''' and what Enter, a double-click and Connect_Data do.
    ''' </summary>
    Private Mode As eLST_WorkModes
    ''' <summary>
    ''' Keeps the last reaction ListerDistributorEx returned for a button press.
    ''' </summary>
    Private ButtonReaction As eLST_ButtonReactions
    Private IsFastFindVisible As Boolean = False     ' Дали FastFind са позволени или не.
    ''' <summary>
    ''' SelectionChanged looks for ",&lt;index&gt;," in this text, so each column number must be
    ''' written with a comma on both sides, e.g. ",0,2,". When the text is empty no colouring is
    ''' done.
    ''' </summary>
    Private MarkColumns As String = ""       ' Съдържа номерата на колоните, които да се маркират по подразбиране.
    ''' <summary>
    ''' -1 switches the counter to visible rows, makes Enter do nothing in the tick branch, makes
    ''' double-click commit, and makes Connect_Data return the selected row instead of ticked
    ''' values.
    ''' </summary>
    Private TickColIndex As Integer = -1     ' Съдържа номера на колоната Tick. Ако няма колона Тик = - 1
    Private NumColIndex As Integer = -1     ' Съдържа номера на колоната с номера на реда. Ако няма колона = - 1
    ''' <summary>
    ''' txtFind_TextChanged re-sorts only when the search column differs from this value, so typing
    ''' more characters does not re-sort each time. A header click stores the column the user sorted
    ''' by.
    ''' </summary>
    Private SortedCol As Integer = -1    ' Съдържа номера на последнато сортирана колона.
    ''' <summary>
    ''' Filled from a column's Tag for each marked column in SelectionChanged, then read for its
    ''' colour keys.
    ''' </summary>
    Private PrCol As PropertyCollection = Nothing ' Съдържа характеристиките на DataGridView колона.
    ''' <summary>
    ''' Set in Load to the panel width plus the margins. Separators and the centred find-box layout
    ''' use it.
    ''' </summary>
    Private FrmWidth As Integer = 0          ' Широчина на формата.
    ''' <summary>
    ''' Set in Load to the final Top plus the border.
    ''' </summary>
    Private FrmHeight As Integer = 0          ' Височина на формата.
    ''' <summary>
    ''' Load overwrites it at LBL_SUCCESS, either with the Hed setting or with a per-mode caption.
    ''' </summary>
    Private TitleText As String = ""            ' Текста за Header-a.

#End Region

#Region "И Н С Т А Н Ц И Р А Н Е   С   Д Е С К Т О П"
    ''' <summary>
    ''' Runs only the designer setup. Every LSTS setting is read later, in Load.
    ''' </summary>
    Public Sub New()
        ' Този код е изискан за дизайнера.
        InitializeComponent()

    End Sub
#End Region

#Region "Зареждане, оразмеряване и отваряне на формата"

    ''' <summary>
    ''' Lays out the whole form in one pass: it reads settings, shows and captions buttons for the
    ''' current Mode, fills and sizes the grid, then places each block under the previous one by
    ''' advancing Top. The form stays transparent until Shown sets Opacity to 1, so this layout work
    ''' is not seen.
    ''' </summary>
    Private Sub fs_ListerEx_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' A runtime error anywhere in the layout, such as a settings value that will not convert,
        ' goes to LBL_FORM_CANCEL and closes the form, so a half-built layout is never shown.
        On Error GoTo LBL_FORM_CANCEL

        ' с цел по-добър визуален ефект.
        Me.Opacity = 0

        ' Показване на колелцето към мишката за изчакване.
        Me.UseWaitCursor = True

        ' Прочитане на разделителите
        Dim FastFindSeparator As eLST_HorSeparators = CType(LSTS.FastFind(SF), eLST_HorSeparators)

        ' Стойности от настройките.       
        Dim Brd As Integer = Me.BorderWidth         ' Брой пиксели от границата на формата до съдържанието.
        Dim BasicWidth As Integer = 0               ' Изходна широчина на формата.
        Dim BtnHeight As Integer = 0                '    Стандартна височина на бутон.
        Dim BtnWidth As Integer = 0                 '    Стандартна широчина на бутон.
        Dim BtnSpace As Integer = 0                 ' Разстояние между бутоните (в хоризонтален план).
        Dim BtnOffset As Integer = 0
        Dim BtnSpace3 As Integer = 0               ' Разстоянието между трите малки бутона.
        Dim BtnNum As Byte = 0                      ' Брой на показваните бутони в общия ганел.
        ' Vertical gap added between the stacked blocks (prompt, counter, panel, find box,
        ' buttons).
        Dim HorSpace As Integer = 0
        ' Horizontal margin from the form edge to the panel. Most layouts also use it as the gap
        ' between neighbouring buttons.
        Dim Offset As Integer = 0
        Dim Align As eLST_BtnAlign
        Dim BtnModel As eLST_BtnModels
        Dim BtnModels As eLST_BtnModels
        ' Running vertical position. Each block is placed at Top and then advances it; the final
        ' value gives the form height.
        Dim Top As Integer = 0
        Dim CounterHeight As Integer = 0
        Dim pnlWidth As Integer                     ' Широчина на панела с обектите.
        Dim P As Point

        ' Mode, button model and spacings are read before any control is sized, because every
        ' later step depends on them.
        Mode = CType(LSTS.Settings(Wmd), eLST_WorkModes)
        BtnModels = CType(LSTS.Settings(Bmd), eLST_BtnModels)
        Offset = CInt(LSTS.Settings(Ofs))
        HorSpace = CInt(LSTS.Settings(Hsp))

        '----------------------------------------------------------------------------------
        ' Ако има специални настройки в LSTS.Buttons съобразява с тези размери.
        ' Адаптира се към "PERSONALIZED"
        With LSTS.Buttons
            ' A positive Bsh value overrides the designer heights of every button, and the widths
            ' of the three small buttons A, B and C.
            If .Item(Bsh) > 0 Then
                btnOK.Height = CType(.Item(Bh), Integer)
                btnExit.Height = CType(.Item(Ehx), Integer)
                btnNew.Height = CType(.Item(Nh), Integer)
                btnDel.Height = CType(.Item(Dh), Integer)
                btnEdit.Height = CType(.Item(Eh), Integer)
                btnA.Height = CType(.Item(Ah), Integer)
                btnA.Width = CType(.Item(Aw), Integer)
                btnB.Height = CType(.Item(Bh), Integer)
                btnB.Width = CType(.Item(Bw), Integer)
                btnC.Height = CType(.Item(Ch), Integer)
                btnC.Width = CType(.Item(Cw), Integer)
            End If

            ' A positive Bsw value overrides the widths of the five main buttons.
            If .Item(Bsw) > 0 Then
                btnOK.Width = CType(.Item(Bw), Integer)
                btnExit.Width = CType(.Item(Ew), Integer)
                btnNew.Width = CType(.Item(Nw), Integer)
                btnDel.Width = CType(.Item(Dw), Integer)
                btnEdit.Width = CType(.Item(Ew), Integer)
            End If

            ' Междина между бутоните
            BtnSpace = CType(.Item(Hs), Integer)
            ' Оffset
            BtnOffset = CType(.Item(Вia), Integer)
        End With

        ' Размери на бутона за маркиране.
        If LSTS.Checks(Msh) > 0 Then
            ' The mark-all button is sized separately, from the LSTS.Checks collection.
            btnMark.Height = CType(LSTS.Checks(Mh), Integer)
        End If
        If LSTS.Checks(Msw) > 0 Then
            btnMark.Width = CType(LSTS.Checks(Mw), Integer)
        End If

        ' Стандартни размери на бутон.
        BtnHeight = btnExit.Height
        ' Standard size is taken from btnExit after any overrides, so every layout below assumes
        ' all main buttons share the Exit size. The next step fits the three small buttons into
        ' one main width: with BtnWidth 100 and btnA 30 wide, the gap is (100 - 90) \ 2 = 5.
        BtnWidth = btnExit.Width

        ' Разстояние между трите малки бутона.
        BtnSpace3 = (BtnWidth - (3 * btnA.Width)) \ 2


        '------------------------------------------------------------------------------------------
        '   ВИЗУАЛИЗАЦИЯ НА БУТОНИТЕ.
        Select Case Mode

            '
            ' Показване на бутона OK и бутона EXIT.
            '
            Case eLST_WorkModes.View

                ' View mode: Exit is always shown; OK is added only when the Bok flag is set, and
                ' then takes the caption from the Buttons collection when one is given.
                BtnNum = 1

                BasicWidth = BtnWidth

                btnExit.Visible = True

                If CBool(LSTS.Buttons(Bok)) Then
                    BtnNum += CType(1, Byte)

                    btnOK.Visible = True
                    BasicWidth = 2 * BtnWidth + BtnSpace + 3

                    '   Налагане на СТОЙНОСТ за CAPTION-а на бутона OK.
                    If LSTS.Buttons(Boc) <> "" Then
                        btnOK.Text = CStr(LSTS.Buttons(Box))
                    End If
                End If

                ' In View mode an Auto alignment setting becomes Center; any other value is taken
                ' from Bal.
                If LSTS.Settings(Bas) = eLST_BtnAlign.Auto Then
                    Align = eLST_BtnAlign.Center
                Else
                    Align = CType(LSTS.Settings(Bal), eLST_BtnAlign)
                End If

                BtnModel = eLST_BtnModels.Auto

                '   Налагане на СТОЙНОСТ за CAPTION-ите на бутона EXIT.
                If LSTS.Buttons(Bet) <> "" Then
                    btnExit.Text = CStr(LSTS.Buttons(Bet))
                End If

                '
                ' Показване на бутона OK и бутона EXIT. В случай на избиране на стойност 
                ' за полетата на таблична (едноредова) форма от данни
                '
            Case eLST_WorkModes.SelectOnly, eLST_WorkModes.DirectListEdit

                ' SelectOnly and DirectListEdit always show OK and Exit; Auto alignment becomes
                ' Justify.
                BtnNum = 2

                btnOK.Visible = True
                btnExit.Visible = True

                If LSTS.Settings(Bos) = eLST_BtnAlign.Auto Then
                    Align = eLST_BtnAlign.Justify
                Else
                    Align = CType(LSTS.Settings(Bol), eLST_BtnAlign)
                End If

                BtnModel = eLST_BtnModels.Auto

                '   Налагане на СТОЙНОСТИ за CAPTION-ите на бутоните.
                If LSTS.Buttons(Bod) <> "" Then
                    btnOK.Text = CStr(LSTS.Buttons(Bod))
                End If

                If LSTS.Buttons(Bep) <> "" Then
                    btnExit.Text = CStr(LSTS.Buttons(Bep))
                End If


                '
                ' Показване на бутоните OK, EXIT, DEL. В случай на избиране на стойнст 
                ' за полетата на таблична е moжна да се изгучат няколко реда. 

            Case eLST_WorkModes.SelectPlus

                ' Определяне броя на бутоните.
                BtnNum = 0

                ' Брояч на бутоните.
                If CBool(LSTS.Buttons(Bok)) Then
                    ' SelectPlus shows each of OK, Exit and Del only when its own flag is set, and
                    ' BtnNum counts them. For example, OK and Del give BtnNum 2 and a width of 2 *
                    ' BtnWidth + BtnSpace + 3.
                    BtnNum = CType(BtnNum + CByte(1), Byte)

                    btnOK.Visible = True

                    ' Налагане на СТОЙНОСТ за CAPTION-а на бутона OK.
                    If LSTS.Buttons(Bpc) <> "" Then
                        btnOK.Text = CStr(LSTS.Buttons(Bpx))
                    End If
                End If
                If CBool(LSTS.Buttons(Bex)) Then
                    BtnNum = CType(BtnNum + CByte(1), Byte)

                    btnExit.Visible = True

                    ' Налагане на СТОЙНОСТ за CAPTION-а на бутона EXIT.
                    If LSTS.Buttons(Bep) <> "" Then
                        btnExit.Text = CStr(LSTS.Buttons(Bet))
                    End If
                End If
                If CBool(LSTS.Buttons(Bdl)) Then
                    BtnNum = CType(BtnNum + CByte(1), Byte)

                    btnDel.Visible = True

                    ' Налагане на СТОЙНОСТ за CAPTION-а на бутона DEL.
                    If LSTS.Buttons(Bdt) <> "" Then
                        btnDel.Text = CStr(LSTS.Buttons(Bdx))
                    End If
                End If

                ' Обща широчина на Панела с бутоните.
                BasicWidth = BtnNum * BtnWidth + (BtnNum - 1) * BtnSpace + 3

                ' Разтояние между бутоните.           
                If LSTS.Settings(Bps) = eLST_BtnAlign.Auto Then
                    Align = eLST_BtnAlign.Justify
                Else
                    Align = CType(LSTS.Settings(Bpl), eLST_BtnAlign)
                End If
                BtnModel = eLST_BtnModels.Auto

                '
                ' Показване на бутона EXIT, NEW, DEL, EDIT в случая на Edit LIST. 
                '
            Case eLST_WorkModes.Edit

                ' Edit mode: Exit is always shown, and New, Del and Edit follow their flags. The
                ' model setting is kept for the B41 one-row models and for B42; any other value
                ' falls back to B41_3L_1R.
                BtnNum = 4

                BasicWidth = BtnNum * BtnWidth + (BtnNum - 1) * BtnSpace

                ' Брояч на бутоните.
                btnExit.Visible = True
                btnNew.Visible = CBool(LSTS.Buttons(Ben))
                btnDel.Visible = CBool(LSTS.Buttons(Bed))
                btnEdit.Visible = CBool(LSTS.Buttons(Bee))

                Select Case BtnModels

                    Case eLST_BtnModels.B41_1L_3R, eLST_BtnModels.B41_2L_2R, eLST_BtnModels.B41_3L_1R
                        Align = eLST_BtnAlign.Auto
                        BtnModel = BtnModels


                    ' B42 uses two rows of two buttons, so the width is two buttons plus three
                    ' gaps.
                    Case eLST_BtnModels.B42_Auto
                        BasicWidth = 2 * BtnWidth + 3 * BtnSpace
                        Align = eLST_BtnAlign.Auto
                        BtnModel = BtnModels

                    Case Else
                        Align = eLST_BtnAlign.Auto
                        BtnModel = eLST_BtnModels.B41_3L_1R

                End Select

                '   Налагане на КАПШЪНИ за бутоните
                If LSTS.Buttons(Bea) <> "" Then
                    btnExit.Text = CStr(LSTS.Buttons(Bea))
                End If
                If LSTS.Buttons(Bec) <> "" Then
                    btnNew.Text = CStr(LSTS.Buttons(Bec))
                End If
                If LSTS.Buttons(Bdt) <> "" Then
                    btnDel.Text = CStr(LSTS.Buttons(Bdx))
                End If
                If LSTS.Buttons(Bef) <> "" Then
                    btnEdit.Text = CStr(LSTS.Buttons(Bef))
                End If

            ' Any other mode (EditAndSelect included) always shows OK and Exit and adds one button
            ' for each set flag of New, Del and Edit. The B51 models are kept, B52_Auto uses rows
            ' three buttons wide, and anything else becomes B51_3L_2R.
            Case Else
                ' Показват се бутоните OK, EXIT, NEW, DEL, EDIT.
                '
                btnOK.Visible = True
                btnExit.Visible = True

                BtnNum = 2

                If CBool(LSTS.Buttons(Ben)) Then
                    BtnNum += CByte(1)
                    btnNew.Visible = True
                End If

                If CBool(LSTS.Buttons(Bed)) Then
                    BtnNum += CByte(1)
                    btnDel.Visible = True
                End If

                If CBool(LSTS.Buttons(Bee)) Then
                    BtnNum += CByte(1)
                    btnEdit.Visible = True
                End If

                ' Обща широчина на Панела с бутоните.
                BasicWidth = BtnNum * BtnWidth + (BtnNum - 1) * BtnSpace

                Select Case BtnModels

                    Case eLST_BtnModels.B51_1L_4R, eLST_BtnModels.B51_2L_3R, _
                          eLST_BtnModels.B51_3L_2R, eLST_BtnModels.B51_4L_1R
                        Align = eLST_BtnAlign.Auto
                        BtnModel = BtnModels

                    Case eLST_BtnModels.B52_Auto
                        BasicWidth = 3 * BtnWidth + 2 * BtnSpace
                        Align = eLST_BtnAlign.Auto
                        BtnModel = BtnModels

                    Case Else
                        Align = eLST_BtnAlign.Auto
                        BtnModel = eLST_BtnModels.B51_3L_2R

                End Select

                '   Налагане на КАПШЪНИ за бутоните
                If LSTS.Buttons(Bod) <> "" Then
                    btnOK.Text = CStr(LSTS.Buttons(Bod))
                End If
                If LSTS.Buttons(Bel) <> "" Then
                    btnExit.Text = CStr(LSTS.Buttons(Bel))
                End If
                If LSTS.Buttons(Beh) <> "" Then
                    btnNew.Text = CStr(LSTS.Buttons(Beh))
                End If
                If LSTS.Buttons(Bdt) <> "" Then
                    btnDel.Text = CStr(LSTS.Buttons(Bdx))
                End If
                If LSTS.Buttons(Bej) <> "" Then
                    btnEdit.Text = CStr(LSTS.Buttons(Bej))
                End If
        End Select

        ' ОРАЗМЕРЯВАНЕ НА DATA GRID VIEW.
        '---------------------------------
        DGV.BorderStyle = Windows.Forms.BorderStyle.None
        ' Запълване на DataGridView.

        Dim SelectedRowIndex As Integer = -1

        Dim RecCount As Integer = 0
        ' The locals passed after the hidden-columns setting are the ones read afterwards for the
        ' initial selection, record count, tick column and title. A False result cancels the form.
        If Not DGV_Fill(DGV, DT, CInt(LSTS.Settings(Str)), CType(LSTS.Settings(Noc), Short), LSTS.Settings(Hid), _
                       SelectedRowIndex, RecCount, TickColIndex, TitleText) Then GoTo LBL_FORM_CANCEL
        ' The lister toggles the ticks itself (a click, a double-click, Enter): the grid's own check box
        ' toggle, which Mono makes after the click, would undo it.
        If TickColIndex >= 0 Then DGV.Columns(TickColIndex).ReadOnly = True

        ' Броят на видимите редове не надвишава броя на записите.
        If DT.Rows.Count < LSTS.Settings(Vln) Then LSTS.Settings(Vln) = DT.Rows.Count


        ' Размери.
        If Not DGV_Sizes(DGV, DT.Rows.Count, RecCount) Then GoTo LBL_FORM_CANCEL

        If LSTS.Settings(Str) > 0 Then

        End If

        ' Tells the grid, from the Lsn setting, whether to keep the last selected row in view
        ' after a sort.
        DGV.ShowLastSelRowAfterSort(CBool(LSTS.Settings(Lsn)))

        ' With no preselected row the first row is selected. On an empty grid this raises an
        ' error, which the handler above turns into a cancelled form. Connect_Data and the Enter
        ' key rely on SelectedRows(0) being present.
        If SelectedRowIndex < 0 Then
            DGV.Rows(0).Selected = True
        Else
            ' Определяне на избрания ред.
            DGV.Rows(SelectedRowIndex).Selected = True
            ' Превъртане до избрания ред.
            If Not DGV.Rows(SelectedRowIndex).Displayed Then DGV.FirstDisplayedScrollingRowIndex = SelectedRowIndex
        End If

        '------ ПРИСЪЕДИНЯВАНЕ НА DataGridView към панела. ------
        '-----------------------------------------------------------
        PNL.Width = DGV.Width
        ' The panel takes the grid's size before the grid is moved into it and docked. Later,
        ' shrinking PNL in SetPnlHeightNwidth shrinks the grid with it.
        PNL.Height = DGV.Height
        ' After docking, PNL.Width becomes the content width pnlWidth, and the form is pnlWidth +
        ' 2 * Offset + 1 wide. For example, a 400-pixel grid with Offset 8 gives a 417-pixel form.
        DGV.Parent = CType(PNL, Control)

        ' Прикача се DataGrid view-то към панела.
        DGV.Dock = DockStyle.Fill

        '------Инициализиране на височините и широчините
        '--------------------------------------------------
        pnlWidth = PNL.Width

        ' Широчина на формата.
        FrmWidth = pnlWidth + 2 * Offset + 1

        '   Размери.

        Top = TitleHeight

        ' Подсказка.
        If LSTS.Prompt(SB) > 0 Then

            ' When a prompt is shown, Top restarts at the prompt group's designer position rather
            ' than at the title height, then advances by its configured height.
            Top = gpPrompt.Top

            gpPrompt.Visible = True
            gpPrompt.HeaderHeight = CType(LSTS.Prompt(SBh), Integer)
            gpPrompt.Height = CType(LSTS.Prompt(SH), Integer)
            Top += gpPrompt.Height

            ' Header and sub-text positions are points inside the prompt group, read from separate
            ' X and Y settings.
            P = New Point(CInt(LSTS.Prompt(HX)), CInt(LSTS.Prompt(HY)))

            gpPrompt.HeaderText = CStr(LSTS.Prompt(Ht))
            gpPrompt.HeaderTextPosition = P


            gpPrompt.SubText = CStr(LSTS.Prompt(Su))
            P = New Point(CInt(LSTS.Prompt(SJ)), CInt(LSTS.Prompt(SV)))
            gpPrompt.SubTextPosition = P


            ' The optional line under the prompt spans the form minus the border on each side, and
            ' its height is added to Top.
            If LSTS.Prompt(Ln) = True Then
                With LinePrompt
                    .Visible = True
                    .Left = Brd
                    .Top = Top

                    .Width = FrmWidth - 2 * Brd
                    Top += .Height
                End With
            End If

        End If

        ' Горен разделител.
        Top += HorSpace

        '   ЧЕКБОКС - МАРКИРАЙ ВСИЧКИ.   
        If LSTS.Checks(Mrk) AndAlso LSTS.Checks(Unm) Then

            ' The mark-all button appears only when both the Mrk and Unm check settings are true.
            ' It is as wide as the first grid column plus 2 and sits on its own row above the
            ' panel.
            With btnMark
                .Visible = True

                ' The Tag holds the button's current state. If Ra asks for UnCheckAll it starts as
                ' Urk, otherwise as Mrk; btnMark_Click flips it and its tooltip depends on it.
                If LSTS.Checks(Ra) = eDGV_Checkings.UnCheckAll Then
                    .Tag = Urk
                Else
                    .Tag = Mrk
                End If

                .Top = Top
                .Left = Offset
                .Width = DGV.Columns(0).Width + 2
            End With
            Top += btnMark.Height

        End If

        '   РЕД БРОЯЧ. 
        If CBool(LSTS.Counter(Cnt)) Then
            ' Show_Counter runs first so the auto-sized label takes the height of real text.
            ' Turning AutoSize off then keeps that height and lets the width be set explicitly.
            With lblCounter
                .Visible = True
                Show_Counter()
                CounterHeight = .Height
                .AutoSize = False
                .Height = CounterHeight
                .TextAlign = CType(LSTS.Counter(Caa), ContentAlignment)

                ' Next to a visible mark button, the counter shares its row, bottom-aligned with
                ' it, and uses the rest of the width: a button at top 40 and 24 high with a
                ' 16-high label puts the label at top 48. Without the button the counter gets its
                ' own row.
                If btnMark.Visible = True Then
                    .Top = btnMark.Top + btnMark.Height - .Height
                    .Left = btnMark.Left + btnMark.Width + Offset
                    .Width = Offset + pnlWidth - .Left + 3
                Else
                    .Top = Top
                    .Left = Offset
                    .Width = pnlWidth + 3
                    Top += CounterHeight
                End If
            End With

            ' The counter is followed by a gap of a third of HorSpace, e.g. 3 pixels when HorSpace
            ' is 9.
            Top += HorSpace \ 3
        End If

        ' Разделител.
        PNL.Top = Top
        ' The grid panel sits at the left margin under everything above. Top then moves past it
        ' plus one gap.
        PNL.Left = Offset

        Top += PNL.Height + HorSpace

        '    Декорация на FastFind.
        If LSTS.FastFind(FFD) = True Then

            ' Горен Разделител. .
            If FastFindSeparator = eLST_HorSeparators.Above OrElse _
               FastFindSeparator = eLST_HorSeparators.Both Then

                ' The separator above the find box is shown when FastFind asks for Above or Both,
                ' and spans the form inside the border.
                With SeparatorTop
                    .Visible = True
                    .Top = Top
                    .Width = FrmWidth - 2 * Brd
                    .Left = Brd

                    Top += .Height + HorSpace
                End With
            End If

            ' Активираме търсачката.
            IsFastFindVisible = True
            ' Label text and allowed or banned input characters for the find box come from the
            ' FastFind settings.
            lblFind.Visible = True
            lblFind.Text = CStr(LSTS.FastFind(Ftxt))
            ' Разрешени и забранени символи в търсачката.
            txtFind.Visible = True
            txtFind.AllowedSimbols = CStr(LSTS.FastFind(Tas))
            txtFind.BannedSimbols = CStr(LSTS.FastFind(Tbs))

            '   ПОЗИЦИОНИРАНЕ
            '------------------
            txtFind.Top = Top
            ' Label and box share a row, with the label 3 pixels lower than the box.
            lblFind.Top = Top + 3

            ' Horizontal placement of label and box. In the centred default, with FrmWidth 417, a
            ' 60-wide label, Offset 8 and a 150-wide box, the label goes to (417 - 218) \ 2 = 99
            ' and the box to 167.
            Select Case LSTS.FastFind(Fal)
                Case eLST_FastFindAlign.Justify
                    ' Justify puts the box flush with the panel's right edge and the label at the
                    ' left margin.
                    txtFind.Left = Offset + pnlWidth - txtFind.Width
                    lblFind.Left = Offset

                Case eLST_FastFindAlign.Right
                    txtFind.Left = Offset + pnlWidth - txtFind.Width
                    lblFind.Left = txtFind.Left - Offset - lblFind.Width
                Case eLST_FastFindAlign.Left
                    lblFind.Left = Offset
                    txtFind.Left = lblFind.Left + lblFind.Width + Offset
                Case Else
                    lblFind.Left = (FrmWidth - (lblFind.Width + Offset + txtFind.Width)) \ 2
                    txtFind.Left = lblFind.Left + lblFind.Width + Offset
            End Select

            ' With a separator below, Top moves past the box, the separator and two gaps;
            ' otherwise it moves past the box and one gap.
            If FastFindSeparator = eLST_HorSeparators.Below OrElse _
               FastFindSeparator = eLST_HorSeparators.Both Then

                Top += txtFind.Height + HorSpace

                With SeparatorDown
                    .Visible = True
                    .Top = Top
                    .Width = FrmWidth - 2 * Brd
                    .Left = Brd

                    Top += .Height + HorSpace
                End With
            Else
                Top += txtFind.Height + HorSpace
            End If

            ' The box is focused during Load; Shown focuses it again when FFA is set.
            txtFind.Focus()

        End If

        '    БУТОНИТЕ на дъното.
        '--------------------------------------------
        Select Case Mode
            ' View mode places the bottom row from the Bal setting.
            Case eLST_WorkModes.View
                btnExit.Top = Top
                btnOK.Top = Top
                Select Case LSTS.Settings(Bal)
                    Case eLST_BtnAlign.Right
                        btnExit.Left = Offset + pnlWidth - BtnWidth
                        btnOK.Left = btnExit.Left - Offset - BtnWidth

                    Case eLST_BtnAlign.Left
                        If btnOK.Visible = True Then
                            btnOK.Left = Offset
                            btnExit.Left = Offset + BtnWidth + Offset
                        Else
                            btnExit.Left = Offset
                        End If
                    ' Center splits the spare width around the pair. With pnlWidth 400, BtnWidth
                    ' 100 and Offset 8, OK goes to 8 + (400 - 208) \ 2 = 104 and Exit to 212.
                    Case eLST_BtnAlign.Center
                        If btnOK.Visible = True Then
                            btnOK.Left = Offset + (pnlWidth - 2 * BtnWidth - Offset) \ 2
                            btnExit.Left = btnOK.Left + BtnWidth + Offset
                        Else
                            btnExit.Left = Offset + (pnlWidth - BtnWidth) \ 2
                        End If
                    ' The default puts OK at the left margin and Exit flush right; a lone Exit is
                    ' centred.
                    Case Else
                        If btnOK.Visible = True Then
                            btnOK.Left = Offset
                            btnExit.Left = Offset + pnlWidth - BtnWidth
                        Else
                            btnExit.Left = Offset + (pnlWidth - BtnWidth) \ 2
                        End If

                End Select

                Top += BtnHeight + HorSpace

            ' SelectOnly and DirectListEdit use the same placements, keyed by the Bol setting,
            ' with both buttons always present.
            Case eLST_WorkModes.SelectOnly, eLST_WorkModes.DirectListEdit
                btnOK.Top = Top
                btnExit.Top = Top

                Select Case LSTS.Settings(Bol)
                    Case eLST_BtnAlign.Right
                        btnExit.Left = Offset + pnlWidth - BtnWidth
                        btnOK.Left = btnExit.Left - Offset - BtnWidth
                    Case eLST_BtnAlign.Left
                        btnOK.Left = Offset
                        btnExit.Left = Offset + BtnWidth + Offset
                    Case eLST_BtnAlign.Center
                        btnOK.Left = Offset + (pnlWidth - 2 * BtnWidth - Offset) \ 2
                        btnExit.Left = btnOK.Left + BtnWidth + Offset
                    Case Else
                        btnOK.Left = Offset
                        btnExit.Left = Offset + pnlWidth - BtnWidth

                End Select

                Top += BtnHeight + HorSpace

            ' SelectPlus puts Del at the left and Exit at the right, with OK just left of Exit
            ' when it is visible.
            Case eLST_WorkModes.SelectPlus
                btnOK.Top = Top
                btnExit.Top = Top
                btnDel.Top = Top
                If btnOK.Visible Then
                    btnExit.Left = Offset + pnlWidth - BtnWidth
                    btnOK.Left = btnExit.Left - Offset - BtnWidth
                    btnDel.Left = Offset

                Else
                    btnExit.Left = Offset + pnlWidth - BtnWidth
                    btnDel.Left = Offset

                End If

                Top += BtnHeight + HorSpace

            Case eLST_WorkModes.Edit

                ' The Edit-mode layout is chosen by the Be4 setting.
                Select Case LSTS.Settings(Be4)

                    Case eLST_BtnModels.B42_Auto
                        btnEdit.Top = Top
                        btnNew.Top = Top

                        ' Two-row layout: Edit and New on the first row, Del and Exit on the
                        ' second, with half a gap between the rows. Within each column the lower
                        ' button shares the left of the upper one.
                        Top += BtnHeight + HorSpace \ 2
                        btnDel.Top = Top
                        btnExit.Top = Top
                        Top += BtnHeight + HorSpace

                        Select Case LSTS.Settings(Be4x)
                            Case eLST_BtnAlign.Right
                                btnExit.Left = Offset + pnlWidth - BtnWidth
                                btnNew.Left = btnExit.Left
                                btnEdit.Left = btnExit.Left - Offset - BtnWidth
                                btnDel.Left = btnEdit.Left

                            Case eLST_BtnAlign.Left
                                btnEdit.Left = Offset
                                btnDel.Left = Offset
                                btnNew.Left = Offset + BtnWidth + Offset
                                btnExit.Left = btnNew.Left

                            Case eLST_BtnAlign.Justify
                                btnEdit.Left = Offset
                                btnDel.Left = Offset
                                btnExit.Left = Offset + pnlWidth - BtnWidth
                                btnNew.Left = btnExit.Left

                            Case Else
                                btnEdit.Left = Offset + (pnlWidth - 2 * BtnWidth - Offset) \ 2
                                btnDel.Left = btnEdit.Left
                                btnNew.Left = btnDel.Left + BtnWidth + Offset
                                btnExit.Left = btnNew.Left

                        End Select

                    ' Del, Edit and New are packed from the left and Exit is flush right.
                    Case eLST_BtnModels.B41_3L_1R

                        btnExit.Top = Top
                        btnEdit.Top = Top
                        btnDel.Top = Top
                        btnNew.Top = Top

                        Top += BtnHeight + HorSpace

                        btnDel.Left = Offset
                        btnEdit.Left = Offset + BtnWidth + Offset
                        btnNew.Left = btnEdit.Left + BtnWidth + Offset
                        btnExit.Left = Offset + pnlWidth - BtnWidth


                    ' Two buttons from the left (Del, Edit) and two from the right (New, Exit).
                    Case eLST_BtnModels.B41_2L_2R

                        btnExit.Top = Top
                        btnEdit.Top = Top
                        btnDel.Top = Top
                        btnNew.Top = Top

                        Top += BtnHeight + HorSpace

                        btnDel.Left = Offset
                        btnEdit.Left = Offset + BtnWidth + Offset
                        btnExit.Left = Offset + pnlWidth - BtnWidth
                        btnNew.Left = btnExit.Left - BtnWidth - Offset

                    ' Only Del stays at the left; Edit, New and Exit run from the right edge.
                    Case eLST_BtnModels.B41_1L_3R

                        btnExit.Top = Top
                        btnEdit.Top = Top
                        btnDel.Top = Top
                        btnNew.Top = Top

                        Top += BtnHeight + HorSpace

                        btnDel.Left = Offset
                        btnExit.Left = Offset + pnlWidth - BtnWidth
                        btnNew.Left = btnExit.Left - BtnWidth - Offset
                        btnEdit.Left = btnNew.Left - BtnWidth - Offset

                    ' Manual leaves the designer positions and does not advance Top, so the form
                    ' height does not count a button row.
                    Case eLST_BtnModels.Manual
                        ' НЕ СЕ ИЗВЪРШВА НИЩО.

                    Case Else
                        ' Default layout: the visible buttons among Del, Edit and New are packed
                        ' from the left in that order, skipping hidden ones, and Exit goes flush
                        ' right.
                        btnExit.Top = Top
                        btnEdit.Top = Top
                        btnDel.Top = Top
                        btnNew.Top = Top

                        Top += BtnHeight + HorSpace

                        If btnDel.Visible() Then
                            btnDel.Left = Offset
                            If btnEdit.Visible() Then
                                btnEdit.Left = btnDel.Left + BtnWidth + Offset
                                If btnNew.Visible() Then
                                    btnNew.Left = btnEdit.Left + BtnWidth + Offset
                                End If
                            Else
                                If btnNew.Visible() Then
                                    btnNew.Left = btnDel.Left + BtnWidth + Offset
                                End If
                            End If
                        Else
                            If btnEdit.Visible() Then
                                btnEdit.Left = Offset
                                If btnNew.Visible() Then
                                    btnNew.Left = btnEdit.Left + BtnWidth + Offset
                                End If
                            Else
                                If btnNew.Visible() Then
                                    btnNew.Left = Offset
                                End If
                            End If
                        End If

                        btnExit.Left = Offset + pnlWidth - BtnWidth

                End Select

            ' The EditAndSelect layout is chosen by the Be5 setting.
            Case eLST_WorkModes.EditAndSelect


                Select Case LSTS.Settings(Be5)
                    Case eLST_BtnModels.B52_Auto, eLST_BtnModels.B52_All

                        btnNew.Top = Top
                        btnEdit.Top = Top
                        btnOK.Top = Top
                        ' Two rows: New, Edit and OK on top; Del and Exit below, in the same
                        ' columns as New and OK. B52_All also puts the small buttons A, B and C on
                        ' the second row under Edit, spaced by BtnSpace3 so that the three fill
                        ' one button width.
                        Top += BtnHeight + HorSpace \ 2
                        btnDel.Top = Top
                        btnExit.Top = Top

                        btnNew.Left = Offset
                        btnDel.Left = Offset
                        btnEdit.Left = Offset + BtnWidth + Offset
                        btnOK.Left = Offset + pnlWidth - BtnWidth
                        btnExit.Left = btnOK.Left
                        If LSTS.Settings(Be5) = eLST_BtnModels.B52_All Then
                            btnA.Top = Top
                            btnB.Top = Top
                            btnC.Top = Top

                            btnA.Left = btnEdit.Left
                            btnB.Left = btnEdit.Left + btnA.Width + BtnSpace3
                            btnC.Left = btnB.Left + btnB.Width + BtnSpace3
                        End If

                    ' Every other Be5 value puts all five buttons on one row.
                    Case Else

                        btnNew.Top = Top
                        btnEdit.Top = Top
                        btnOK.Top = Top
                        btnDel.Top = Top
                        btnExit.Top = Top

                        Select Case LSTS.Settings(Be5)
                            ' Four buttons packed from the left, Exit flush right.
                            Case eLST_BtnModels.B51_4L_1R

                                btnDel.Left = Offset
                                btnEdit.Left = Offset + BtnWidth + Offset
                                btnNew.Left = btnEdit.Left + BtnWidth + Offset
                                btnOK.Left = btnNew.Left + BtnWidth + Offset
                                btnExit.Left = Offset + pnlWidth - BtnWidth


                            Case eLST_BtnModels.B51_3L_2R

                                btnDel.Left = Offset
                                btnEdit.Left = Offset + BtnWidth + Offset
                                btnNew.Left = btnEdit.Left + BtnWidth + Offset
                                btnExit.Left = Offset + pnlWidth - BtnWidth
                                btnOK.Left = btnExit.Left - BtnWidth - Offset

                            Case eLST_BtnModels.B51_2L_3R

                                btnDel.Left = Offset
                                btnEdit.Left = Offset + BtnWidth + Offset
                                btnExit.Left = Offset + pnlWidth - BtnWidth
                                btnOK.Left = btnExit.Left - BtnWidth - Offset
                                btnNew.Left = btnOK.Left + BtnWidth + Offset

                            Case eLST_BtnModels.B51_1L_4R

                                btnDel.Left = Offset
                                btnExit.Left = Offset + pnlWidth - BtnWidth
                                btnOK.Left = btnExit.Left - BtnWidth - Offset
                                btnNew.Left = btnOK.Left - BtnWidth - Offset
                                btnEdit.Left = btnNew.Left - BtnWidth - Offset

                            ' The remaining values compare Be5 with alignment values and place
                            ' five evenly spaced buttons.
                            Case Else

                                ' Показва бутоните на равни разстояния.
                                Select Case LSTS.Settings(Be5)

                                    Case eLST_BtnAlign.Left
                                        btnDel.Left = Offset
                                        btnEdit.Left = Offset + BtnWidth + Offset
                                        btnNew.Left = btnEdit.Left + BtnWidth + Offset
                                        btnOK.Left = btnNew.Left + BtnWidth + Offset
                                        btnExit.Left = btnOK.Left + BtnWidth + Offset


                                    Case eLST_BtnAlign.Right
                                        btnExit.Left = Offset + pnlWidth - BtnWidth
                                        btnOK.Left = btnExit.Left - BtnWidth - Offset
                                        btnNew.Left = btnOK.Left - BtnWidth - Offset
                                        btnEdit.Left = btnNew.Left - BtnWidth - Offset
                                        btnDel.Left = btnEdit.Left - BtnWidth - Offset

                                    Case eLST_BtnAlign.Center
                                        ' Centred row: with pnlWidth 600, BtnWidth 100 and Offset
                                        ' 8, Del starts at 8 + (600 - 532) \ 2 = 42.
                                        btnDel.Left = Offset + (pnlWidth - 5 * BtnWidth - 4 * Offset) \ 2
                                        btnEdit.Left = btnDel.Left + BtnWidth + Offset
                                        btnNew.Left = btnEdit.Left + BtnWidth + Offset
                                        btnOK.Left = btnNew.Left + BtnWidth + Offset
                                        btnExit.Left = btnOK.Left + BtnWidth + Offset

                                    ' The fallback spaces the three left buttons by BtnSpace
                                    ' instead of Offset, and puts Exit at the right with OK one
                                    ' gap to its left.
                                    Case Else
                                        btnDel.Left = Offset
                                        btnEdit.Left = Offset + BtnWidth + BtnSpace
                                        btnNew.Left = Offset + 2 * BtnWidth + 2 * BtnSpace
                                        btnExit.Left = Offset + pnlWidth - BtnWidth
                                        btnOK.Left = btnExit.Left - BtnWidth - BtnSpace
                                End Select
                        End Select

                End Select

                Top += (BtnHeight + HorSpace)
        End Select

' Reached by falling through after a complete layout; no jump targets this label.
LBL_SUCCESS:
        ColorTheme = CType(LSTS.Settings(Fct), enmColorTheme)
        ' An empty Hed setting chooses a caption by Mode, and any mode without its own case gets
        ' PC5.
        If LSTS.Settings(Hed) = "" Then
            Select Case Mode
                Case eLST_WorkModes.View
                    TitleText = PC1
                Case eLST_WorkModes.SelectOnly
                    TitleText = PC2
                Case eLST_WorkModes.Edit
                    TitleText = PC3
                Case eLST_WorkModes.EditAndSelect
                    TitleText = PC4
                Case Else
                    TitleText = PC5
            End Select
        Else
            TitleText = CStr(LSTS.Settings(Hed))
        End If
        ' Reset to None so FormClosing can tell a close with no button press. Every button path
        ' overwrites it before closing.
        LSTS.Settings(Ntv) = eLST_Buttons.None

        Me.TopMost = CBool(LSTS.Settings(Alw))
        Me.CloseBox = CBool(LSTS.Settings(Boh))

        ' The form height is the last Top plus the border, so it covers exactly the blocks placed
        ' above.
        FrmHeight = Top + Brd

        '
        ' Заглавен текст.
        '
        Me.Text = TitleText

        Me.Height = FrmHeight
        Me.Width = FrmWidth

        Me.UseWaitCursor = False

        PlsDisable()
        Exit Sub

' Reached on any error or failed fill or sizing. The form closes before it is ever made visible.
LBL_FORM_CANCEL:
        Me.UseWaitCursor = False
        Me.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Показване на формата с подадените размери.
    ''' </summary>
    Private Sub fs_ListerEx_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' A non-negative Sfx or Sfy setting places the form at the stored left or top. Negative
        ' values keep the default position.
        If LSTS.Settings(Sfx) >= 0 Then Me.Left = CType(LSTS.Settings(Sxl), Integer)
        If LSTS.Settings(Sfy) >= 0 Then Me.Top = CType(LSTS.Settings(Sxt), Integer)

        ' Only when Alw has not already made the form topmost: an ownerless form kept out of the
        ' taskbar is made topmost, and any other form is only brought to the front.
        If Not Me.TopMost Then
            '   Ако формата няма собственик и не се показва в TaskBar-a, остава най-отгоре.
            If Owner Is Nothing AndAlso Not ShowInTaskbar Then
                Me.TopMost = True
            Else
                Me.BringToFront()
            End If
        End If

        If CBool(LSTS.FastFind(FFA)) Then txtFind.Focus()

        '   Показване на формата
        Me.Opacity = 1

        ' Lets pending paint messages run so the form appears drawn right after the opacity
        ' change.
        Application.DoEvents()

    End Sub
#End Region

#Region "Затварянe на формата"

    ''' <summary>
    ''' Метод, изпълняван при натискане на бутона за затваряне в заглавието.
    ''' </summary>
    Private Sub fs_ListerEx_CloseBoxClick() Handles Me.CloseBoxClick
        ' The title close box goes through the same dispatcher as Exit, so Ntv is set and the
        ' distributor is consulted.
        btnExit_Click(eLST_Buttons.BtnEXIT)
    End Sub
    ''' <summary>
    ''' Метод, изпълняван при закриване на формата
    ''' </summary>
    Private Sub fs_ListerEx_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Only a close with no button recorded in Ntv is checked. A ticked row, with a non-empty
        ' C5 text, raises the C4 question, and a No answer cancels the close.
        If TickColIndex >= 0 AndAlso LSTS.Settings(Ntv) = eLST_Buttons.None Then

            For i As Integer = 0 To DGV.RowCount - 1

                If DGV.Rows(i).Cells(TickColIndex).Value = True AndAlso _
                    Len(LSTS.Checks(C5)) > 0 Then

                    If MsgEx(CStr(LSTS.Checks(C4)), enmMsgTypes.mQuestion, FCX, FCY, "", enmColorTheme.Metalic) = enmMsgResult.mNo Then
                        e.Cancel = True
                        Exit Sub
                    End If

                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Фокус за търсачката.
    ''' </summary>
    Private Sub tmrFocus_Tick(sender As Object, e As EventArgs) Handles tmrFocus.Tick
        ' One-shot: stopping first makes each Start give a single refocus. The delay lets the grid
        ' finish the key, click or scroll before focus goes back to the find box.
        tmrFocus.Stop()
        txtFind.Focus()

    End Sub

#End Region

#Region "РЕЗУЛТАНТИ ОТ ДЕЙСТВИЯТА С ДАННИТЕ и ПОСРЕДСТВОМ "

#Region "Ефекта от действията с бутоните."

    ''' <summary>
    ''' Показва броя на избраните позиции при наличието на колона TICK.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Show_Counter()
        ' Counts ticked rows when there is a tick column. Otherwise it counts visible rows.
        ' Errors are skipped.
        Dim t As String = ""
        Dim iTicked As Integer = 0

        ' Any error while counting or building the text leaves the rest of the routine to run and
        ' the label to be set.
        On Error Resume Next

        ' При наличие на колона TICK се броят тикнатите редове.
        If TickColIndex > -1 Then
            ' Tick mode: rows are counted whose tick cell converts to True, whether the row is
            ' visible or not.
            Dim iL As Integer = DGV.Rows.Count - 1
            If iL > -1 Then
                For i As Integer = 0 To iL
                    If CBool(DGV.Rows(i).Cells(TickColIndex).Value) Then
                        iTicked += 1
                    End If
                Next i
            End If
        Else
            ' При отсъствие на TICK - показва се броят на видимите редове.
            Dim LastRow As Integer = DGV.Rows.Count - 1
            ' Without a tick column, only rows left visible by the find filter are counted.
            If LastRow > -1 Then
                For i As Integer = 0 To LastRow
                    If DGV.Rows(i).Visible Then
                        iTicked += 1
                    End If
                Next i
            End If
        End If

        If TickColIndex > -1 Then
            ' With ticks, the text is PC6, the ticked count and PC7.
            t = PC6 + Format(iTicked) + PC7

        Else

            If LSTS.Counter(Cba) <> "" Then
                t = CStr(LSTS.Counter(Cbs) + " ")
            End If

        End If

        ' When FFV is set, the total number of grid rows, hidden ones included, is appended with a
        ' singular or plural suffix chosen by whether that total is 1.
        If CBool(LSTS.FastFind(FFV)) Then
            t += Format(DGV.RowCount)
            If DGV.RowCount = 1 Then
                If LSTS.Counter(Cfa) <> "" Then
                    t += " " + LSTS.Counter(Cfs)
                End If
            Else
                If LSTS.Counter(Caf) <> "" Then
                    t += " " + LSTS.Counter(Caf)
                End If
            End If

        Else
            ' Otherwise the text becomes the count followed by the Caas label for exactly 1 and
            ' Cabp for any other number, e.g. 3 gives "3 " followed by Cabp.
            t = iTicked.ToString() + " " + IIf(iTicked = 1, LSTS.Counter(Caas), LSTS.Counter(Cabp))

        End If
        lblCounter.Text = t
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Записва натиснатия бутон в настройката Ntv, предава действието
    ''' на разпределителя и реагира според върнатия резултат: обновява
    ''' списъка, преоразмерява или затваря формата.
    ''' </summary>
    ''' <param name="Ref_Mode">Натиснатият бутон.</param>
    Private Sub btnExit_Click(ByVal Ref_Mode As eLST_Buttons)

        ' Storing the button first makes FormClosing skip its tick question for every close that
        ' comes from here.
        LSTS.Settings(Ntv) = Ref_Mode


        ' With no distributor named in Fnm, only OK and Exit act, by closing; other buttons do
        ' nothing.
        If LSTS.Settings(Fnm) = "" Then

            If Ref_Mode = eLST_Buttons.BtnOK OrElse Ref_Mode = eLST_Buttons.BtnEXIT Then
                Me.Close()
            End If

            Exit Sub

        End If

        '
        '----- ПРЕДАВАНЕ НА ДЕЙСТВИЕТО НА РАЗПРЕДЕЛИТЕЛЯ.
        '
        ButtonReaction = ListerDistributorEx(Ref_Mode, DGV, DT, FCX, FCY, Nothing)
        ' A delete that empties the table closes the form whatever reaction came back.
        If Ref_Mode = eLST_Buttons.BtnDEL AndAlso DT.Rows.Count = 0 Then
            Me.Close()
            Exit Sub
        End If

        ' RefreshList refills the grid; CloseForm closes with a delete-success message after a
        ' Del; CloseFormSilent closes quietly; ResizeForm shrinks the form to the remaining rows.
        Select Case ButtonReaction
            Case eLST_ButtonReactions.RefreshList
                ReTableIsEmptyCheck(Ref_Mode)

            Case eLST_ButtonReactions.CloseForm
                If Ref_Mode = eLST_Buttons.BtnDEL Then
                    DataActionMsg(enmDataTypes.Query, enmOperTypes.DELETE, enmSuccess.YES_SUCCESS, 1, FCX, CType(FCY, enmCenterTo))
                End If

                Me.Close()

                Exit Sub

            Case eLST_ButtonReactions.CloseFormSilent

                Me.Close()
                Exit Sub

            Case eLST_ButtonReactions.ResizeForm
                SetPnlHeightNwidth()
                If lblCounter.Visible Then Show_Counter()

                If Ref_Mode = eLST_Buttons.BtnDEL Then
                    DataActionMsg(enmDataTypes.Query, enmOperTypes.DELETE, enmSuccess.YES_SUCCESS, 1, FCX, CType(FCY, enmCenterTo))
                End If


            ' Any other reaction only refreshes the counter, and not after Edit.
            Case Else
                If Ref_Mode <> eLST_Buttons.BtnEDIT AndAlso lblCounter.Visible Then Show_Counter()
        End Select
        Me.BringToFront()

    End Sub

#End Region

#Region "Проверка и корекция за бутоните и табличната част"

    ''' <summary>
    ''' Презарежда списъка. Ако това е невъзможно, дава съобщение и затваря формата.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReTableIsEmptyCheck(ByVal Ref_Mode As eLST_Buttons)

        ' Set when there is no table to refill from or when the refill fails. The form then shows
        ' PC8 and closes.
        Dim BreakOpenConflict As Boolean = False

        If DT Is Nothing Then
            BreakOpenConflict = True
        Else

            '
            ' Обновяване на listera и размерите..
            '
            DGV.Rows.Clear()

            ' The grid is cleared and refilled from DT. The -1 and Nothing arguments hold no
            ' initial selection, column count, hidden columns or tick column; the tick column
            ' found at Load stays in TickColIndex.
            Dim SelectedRolIndex As Integer = -1
            Dim bRes As Boolean = DGV_Fill(DGV, DT, -1, -1, Nothing, _
                                   SelectedRolIndex, 0, -1, "")
            If Not bRes Then BreakOpenConflict = True
        End If

        If BreakOpenConflict Then
            MsgEx(PC8, enmMsgTypes.mStop, FCX, FCY, "", enmColorTheme.Metalic)
            Me.Close()
            Exit Sub
        End If

        If lblCounter.Visible Then Show_Counter()

        Please(True, PC9, FCX, FCY, 1.5!, enmColorThemes.Blue, True, True, 5, False, 35, False, False, _
                  PCA, 9.75!, Drawing.FontStyle.Bold)

        ' After a delete, the panel and form are also shrunk to the remaining rows.
        If Ref_Mode = eLST_Buttons.BtnDEL Then SetPnlHeightNwidth()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Намалява панела и формата след изтриване на ред (и).
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetPnlHeightNwidth()
        ' Any error stops the shrink part-way and leaves the controls where they are.
        On Error GoTo LBL_FAIL
        ' Височина на DataGrid
        Dim RecCount As Integer = DT.Rows.Count

        Dim RowHeight As Integer = DGV.RowTemplate.Height

        ' A table with no rows left closes the form.
        If RecCount = 0 Then
            Me.Close()
            GoTo LBL_FAIL
        End If


        ' Nothing shrinks while the grid shows no more rows than there are records.
        If LSTS.Settings(Vln) <= RecCount Then GoTo LBL_FAIL


        '----Обновяване на DataGridView.
        '----------------------------------

        Dim VisibleRowsCount_Pre As Integer = CInt(LSTS.Settings(Vln) - RecCount)
        ' Height to remove is the number of rows lost times the row height. With Vln 10, 7 records
        ' and 22-pixel rows, H is 66 and everything below the grid moves up 66 pixels.
        Dim H As Integer = VisibleRowsCount_Pre * RowHeight

        ' Vln is updated so the next delete compares against the new row count.
        LSTS.Settings(Vln) = RecCount

        With PNL
            .Height -= H

        End With

        ' The find label, box and both separators exist only with FastFind, so they move only
        ' then.
        If CBool(LSTS.FastFind(FFD)) = True Then
            With SeparatorTop
                .Top -= H
            End With

            With SeparatorDown
                .Top -= H
            End With

            With lblFind
                .Top -= H
            End With

            With txtFind
                .Top -= H
            End With

        End If


        Dim btn As BtnEx
        ' Each BtnEx placed directly on the form moves up with the panel; controls whose Name is
        ' empty are skipped.
        For Each btn In Me.Controls.OfType(Of BtnEx)()
            If btn.Name = Nothing Then

            Else
                With btn
                    .Top -= H
                End With
            End If

        Next

        Me.Height -= H

LBL_FAIL:
        Exit Sub

    End Sub

#End Region

#End Region

#Region "Търсачка - разширена системата - tmrFocus работи с търсачкаta"

    ''' <summary>ПП - предава клавишите за навигация от търсачката на таблицата.
    ''' </summary>
    Private Sub txtFind_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown
        ' Arrow and page keys typed in the find box are sent to the grid by focusing it and
        ' replaying the key with SendKeys. DGV_GotFocus then starts tmrFocus, which returns focus
        ' to the box.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                DGV.Focus()
                SendKeys.Send(SKU)
            Case System.Windows.Forms.Keys.Down
                DGV.Focus()
                SendKeys.Send(SKD)
            Case System.Windows.Forms.Keys.PageUp
                DGV.Focus()
                SendKeys.Send(SKPU)
            Case System.Windows.Forms.Keys.PageDown
                DGV.Focus()
                SendKeys.Send(SKPD)
        End Select

        ' Ctrl+Home and Ctrl+End are forwarded the same way.
        If e.Control Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Home
                    DGV.Focus()
                    SendKeys.Send(SKH)
                Case System.Windows.Forms.Keys.End
                    DGV.Focus()
                    SendKeys.Send(SKE)
            End Select
        End If
    End Sub

#Region "АКАПАРАЦИЯ НА СКРОЛ ОТ МИШКАTA И ТРАКАтa и системата за ФОКУС НА ЕЛЕМЕНТИТЕ НА ФОРМАТА"

    ''' <summary>
    ''' Връща фокуса към търсачката.
    ''' </summary>
    Private Sub DGV_GotFocus(sender As Object, e As EventArgs) Handles DGV.GotFocus
        ' Whenever the grid takes focus while the find box is shown, the timer hands focus back
        ' after the grid has handled the event.
        If txtFind.Visible Then tmrFocus.Start()

    End Sub
    ''' <summary>
    ''' Връща фокуса към търсачката след превъртане на таблицата.
    ''' </summary>
    Private Sub DGV_Scroll(sender As Object, e As ScrollEventArgs) Handles DGV.Scroll

        ' Scrolling the grid also hands focus back to the find box.
        If txtFind.Visible = True Then tmrFocus.Start()

    End Sub
    ''' <summary>
    ''' ПП - връща фокуса към търсачката след движение по редовете.
    ''' </summary>
    Private Sub DGV_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        ' Up and Down in the grid restart the refocus timer; other keys leave focus in the grid.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down
                tmrFocus.Start()

        End Select
    End Sub

#End Region

#End Region

#Region "Търсачка - разширена работи мишката и клавиатурата - tmrFocus работи с търсачкаta"

    Private Enum eDGV_Num_Col_Type As Byte
        NumericColumn = 0 '.Numeric
        TextColumn = 1 '.String
    End Enum

    ''' <summary>ПП - избор на реда, намерен от търсачката, при натискане на Enter.
    ''' </summary>
    Private Sub dgv_find_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFind.KeyPress


        Dim lTextBoxValue As Integer = 0
        Dim lCol As Integer = -1
        ' Input is upper-cased once so the comparisons below ignore case.
        Dim TextBoxValue As String = txtFind.Text.ToUpper()
        Dim StrTemp As String = ""
        lTextBoxValue = TextBoxValue.Length

        ' При празна търсачка не се прави нищо.
        If TextBoxValue.Length = 0 Then Exit Sub

        ' Определяне типа на въведения текст.
        Dim FieldType As eDGV_ColType
        ' Numeric input picks the numeric search columns; anything else picks the text ones.
        If IsNumeric(TextBoxValue) Then
            FieldType = eDGV_ColType.Numeric
        Else
            FieldType = eDGV_ColType.String
        End If

        ' Only Enter acts, and only in SelectOnly mode.
        If Asc(e.KeyChar) = 13 Then

            '----- ОПРЕДЕЛЯНЕ НА МЯСТОТО НА ПОИСКВАНЕ

            Select Case Mode
                Case eLST_WorkModes.SelectOnly
                    ' Ако има изборна колона при режим = SelectOnly
                    ' превключва TICK на избрания ред.

                    If TickColIndex >= 0 Then
                        If DGV.RowCount > 0 Then
                            ' With a tick column, Enter toggles the selected row: a cell whose
                            ' text equals C0 gets C1, otherwise it gets C2. Clearing KeyChar
                            ' swallows the Enter so the box receives no character.
                            If DGV.SelectedRows(0).Cells(TickColIndex).Value.ToString() = C0 Then
                                DGV.SelectedRows(0).Cells(TickColIndex).Value = C1
                            Else
                                DGV.SelectedRows(0).Cells(TickColIndex).Value = C2
                            End If

                        End If
                        e.KeyChar = Nothing
                        Exit Sub

                    End If


                    ' Without a fixed search column (FFC negative), FFNO chooses between the
                    ' general FFNAC column and a numeric or text column. Otherwise FFNOC chooses
                    ' between FFC itself and per-type columns. A numeric entry picks by length:
                    ' typing 123 with FFLNCO 4 uses FFNNCOC, since 3 ≤ 4.
                    If LSTS.FastFind(FFC) < 0 Then

                        If LSTS.FastFind(FFNO) < 0 Then
                            lCol = CInt(LSTS.FastFind(FFNAC))
                        Else
                            If FieldType = eDGV_ColType.Numeric Then

                                lCol = CInt(LSTS.FastFind(FFNONAC))
                            Else
                                lCol = CInt(LSTS.FastFind(FFTAC))
                            End If

                        End If

                    Else

                        If LSTS.FastFind(FFNOC) < 0 Then
                            lCol = CInt(LSTS.FastFind(FFC))

                        Else
                            If FieldType = eDGV_ColType.Numeric Then

                                If lTextBoxValue <= LSTS.FastFind(FFLNCO) Then
                                    lCol = CInt(LSTS.FastFind(FFNNCOC))
                                Else
                                    lCol = CInt(LSTS.FastFind(FFNNNCOC))
                                End If
                            Else
                                lCol = CType(LSTS.FastFind(FFNTCOC), Integer)

                            End If
                        End If
                    End If

                    ' The selected row's cell is first compared on a prefix as long as the input;
                    ' a mismatch shows the PC10 error and nothing is returned.
                    If lCol > -1 Then
                        With DGV
                            Dim lRow As Integer = .SelectedRows(0).Index


                            StrTemp = Lefts(LTrim(.Rows(lRow).Cells(lCol).Value.ToString), lTextBoxValue)

                            If StrTemp.ToUpper <> TextBoxValue Then
                                PlsWait(PC10, enmMsgTypes.mError, FCX, CType(FCY, enmCenterTo), 1)
                            Else
                                '
                                ' ПРОВЕРКА ЗА ПЪЛНО СЪВПАДЕНИЕ ---------------------------
                                '

                                StrTemp = LTrim(.Rows(lRow).Cells(lCol).Value.ToString)
                                ' A prefix match that is not a full match shows the PC11 warning
                                ' but still commits. Typing AB on a cell holding ABC warns, then
                                ' calls Connect_Data.
                                If StrTemp.ToUpper <> TextBoxValue Then
                                    PlsWait(PC11, enmMsgTypes.mWarning, FCX, CType(FCY, enmCenterTo), 1)
                                End If

                                Connect_Data()
                            End If
                        End With
                    Else
                        ' Няма такава колона.
                        PlsWait(PC12, enmMsgTypes.mError, FCX, CType(FCY, enmCenterTo), 1)
                    End If


            End Select
        End If
    End Sub

    ''' <summary>
    ''' Wheel turns over the find box scroll the grid instead. The grid's GotFocus then brings focus
    ''' back.
    ''' </summary>
    Private Sub txtFocus_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles txtFind.MouseWheel
        DGV.Focus()
    End Sub
    ''' <summary>
    ''' ПП - Търси в колоната, определена от типа на въведения текст (число или текст),
    ''' като сортира по нея и избира или филтрира редовете.
    ''' </summary>
    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles txtFind.TextChanged
        ' Any error, such as a null cell value, ends the search silently.
        On Error GoTo LBL_FAIL
        Dim lCol_ As Integer = 0
        Dim lCol As Integer = -1

        Dim R As Integer = 0
        Dim sFiltr As String = txtFind.Text.ToUpper()
        Dim sValue As String = ""
        Dim lTextBoxValue As Integer = 0
        Dim iLast As Integer = DGV.Rows.Count - 1
        ' With FFR1E set, clearing the box keeps the current filter instead of showing every row.
        Dim bEmptyField As Boolean = CBool(LSTS.FastFind(FFR1E))

        sFiltr = txtFind.Text.ToUpper()
        lTextBoxValue = sFiltr.Length


        ' При изчистена търсачка се показват всички редове.
        If lTextBoxValue = 0 Then
            ' An emptied box shows all rows again unless FFR1E asks to keep them.
            If bEmptyField = False Then
                For r = 0 To iLast
                    DGV.Rows(r).Visible = True
                Next
                Exit Sub
            End If
        Else
            ' Определяне типа на първата въведена буква.
            lCol_ = Asc(Lefts(sFiltr, 1))

            ' Реакция при въведен Numeric
            If lCol_ > 47 And lCol_ < 58 Then

                ' Има колона на която да се сортира.
                If LSTS.FastFind(NSN) < 0 Then
                    ' A first character that is a digit (codes 48 to 57) picks a numeric column. A
                    ' negative NSN uses NSNA; otherwise input longer than NNS uses NNNS and
                    ' shorter input NNNNS. With NNS 3, typing 12345 uses NNNS.
                    lCol = CInt(LSTS.FastFind(NSNA))
                Else
                    If lTextBoxValue > LSTS.FastFind(NNS) Then
                        lCol = CInt(LSTS.FastFind(NNNS))
                    Else
                        lCol = CInt(LSTS.FastFind(NNNNS))
                    End If
                End If
            Else
                ' Реакция при въведен TEXT.

                ' Ако има колона на коята да се сортира.
                If LSTS.FastFind(TNS) >= 0 Then
                    ' For text input a column is chosen only when TNS is not negative; otherwise
                    ' lCol stays -1 and nothing happens.
                    lCol = CInt(LSTS.FastFind(TNSA))
                End If
            End If

            ' A column number outside the grid is ignored.
            If lCol > -1 AndAlso lCol < DGV.ColumnCount Then

                With DGV

                    '   СОРТИРАНЕ ПО ПОСОЧЕНАТА КОЛОНА,
                    '   АКО Е ВЪЗМОЖНО.
                    If lCol <> SortedCol Then
                        ' Sorting ascending by the search column lets the prefix search stop at
                        ' the first match in order.
                        .Sort(.Columns(lCol), ComponentModel.ListSortDirection.Ascending)
                        SortedCol = lCol
                    End If

                    ' With S_E set, the first row whose trimmed value starts with the input is
                    ' selected and scrolled to the top; no row is hidden.
                    If CBool(LSTS.FastFind(S_E)) Then
                        For r = 0 To iLast
                            sValue = Lefts(LTrim(.Rows(r).Cells(lCol).Value.ToString), lTextBoxValue)

                            If sValue.ToUpper() = sFiltr Then
                                .FirstDisplayedScrollingRowIndex = r
                                .Rows(r).Selected = True
                                Exit Sub
                            End If
                        Next
                    Else
                        ' Without S_E, rows whose value does not contain the input are hidden.
                        ' Typing AN keeps both ANNA and JOAN, and the first one still shown is
                        ' selected and scrolled to.
                        Dim iFirst As Integer = -1
                        For r = 0 To iLast
                            sValue = LTrim(.Rows(r).Cells(lCol).Value.ToString().ToUpper())
                            If InStr(sValue, sFiltr) = 0 Then
                                .Rows(r).Visible = False
                            Else
                                .Rows(r).Visible = True
                                If iFirst < 0 Then iFirst = r
                            End If
                        Next r
                        If iFirst >= 0 Then
                            .FirstDisplayedScrollingRowIndex = iFirst
                            .Rows(iFirst).Selected = True
                        End If

                        ' Обновяване на брояча.
                        Show_Counter()
                    End If
                End With
                SortedCol = lCol
            End If
        End If

LBL_FAIL:
        Exit Sub

    End Sub


#End Region

#Region "ДВИЖНИ БУТОНИ- tmrFocus работи с търсачкаta "

    ''' <summary>
    ''' Запомня колоната, по която е сортирано, и изчиства търсачката.
    ''' </summary>
    Private Sub DGV_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.ColumnHeaderMouseClick

        ' Clearing the box fires TextChanged, which shows all rows again unless FFR1E is set, so a
        ' header sort is not shown against an old filter.
        If e.ColumnIndex >= 0 Then
            SortedCol = e.ColumnIndex
            txtFind.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Превключва TICK при клик в колоната TICK.
    ''' </summary>
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        ' Errors, such as a click while no cell is current, are skipped.
        On Error Resume Next

        If TickColIndex >= 0 Then

            ' The tick is toggled from the cell's edited value and committed at once, so the
            ' counter sees the new state.
            If DGV.CurrentCell.ColumnIndex = TickColIndex Then
                DGV.CurrentCell.Value = Not (DGV.CurrentCell.EditedFormattedValue)
                ' Потвърждава промяната в клетката.
                DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
                Show_Counter()
            End If

        End If

        ' Focus goes back to the find box after every grid click.
        If txtFind.Visible = True Then txtFind.Focus()

        On Error GoTo 0
    End Sub

    ''' <summary>Реакция при двойно кликване върху клетка.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick

        ' Clicks on the header row or the row-header column are ignored.
        If e.RowIndex >= 0 Then
            If e.ColumnIndex < 0 Then Exit Sub
            Select Case Mode
                ' In the select modes a double-click toggles the row's tick and updates the
                ' counter; without a tick column it commits the row through Connect_Data.
                Case eLST_WorkModes.SelectOnly, eLST_WorkModes.SelectPlus
                    ' Превключване на маркировката.
                    If TickColIndex >= 0 Then
                        If DGV.Rows(e.RowIndex).Cells(TickColIndex).Value = True Then
                            DGV.Rows(e.RowIndex).Cells(TickColIndex).Value = False
                        Else
                            DGV.Rows(e.RowIndex).Cells(TickColIndex).Value = True
                        End If
                        Show_Counter()
                    Else
                        Connect_Data()
                    End If

                Case eLST_WorkModes.EditAndSelect
                    Connect_Data()

                ' In Edit mode a double-click is an Edit press, but only while the Edit button is
                ' shown.
                Case eLST_WorkModes.Edit
                    ' Редакция, ако бутонът EDIT е видим.
                    If btnEdit.Visible = True Then
                        btnExit_Click(eLST_Buttons.BtnEDIT)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Зацветяване на обектите  при  маркиране.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged

        ' Each column listed in MarkColumns gets the colours stored in its Tag on the newly
        ' selected row. The styles stay on those cells after the selection moves on.
        If MarkColumns.Length > 0 Then

            If DGV.SelectedRows(0) Is Nothing Then Exit Sub

            Dim iRowIndex As Integer = DGV.SelectedRows(0).Index

            For i As Integer = 0 To DGV.Columns.Count - 1

                If InStr(MarkColumns, "," + i.ToString() + ",") > 0 Then

                    PrCol = CType(DGV.Columns(i).Tag, PropertyCollection)
                    Dim cs As DataGridViewCellStyle = DGV.Rows(iRowIndex).Cells(i).Style

                    ' FORE COLOR.
                    Dim c As Color = GetColor(CStr(PrCol(FC)))
                    ' A colour that comes back as the empty value leaves that style property
                    ' unchanged.
                    If c <> Nothing Then cs.ForeColor = c

                    ' BACK COLOR.
                    c = GetColor(CStr(PrCol(BC)))
                    If c <> Nothing Then cs.BackColor = c

                    ' SELECT  FORE COLOR.
                    c = GetColor(CStr(PrCol(FCC)))
                    If c <> Nothing Then cs.SelectionForeColor = c

                    ' SELECT  BAC COLOR.
                    c = GetColor(CStr(PrCol(BCC)))
                    If c <> Nothing Then cs.SelectionBackColor = c

                End If
            Next

        End If
    End Sub
    ''' <summary>
    ''' Обновява брояча при промяна в колоната TICK.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvTT_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header or row-header changes are ignored; only a tick cell refreshes the counter.
        If e.RowIndex >= 0 Then
            If e.ColumnIndex < 0 Then Exit Sub
            If TickColIndex >= 0 Then
                If e.ColumnIndex = TickColIndex Then
                    Show_Counter()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Потвърждава веднага промяната в колоната TICK.
    ''' </summary>
    Private Sub DGV_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DGV.CurrentCellDirtyStateChanged

        ' Committing a dirty tick cell at once raises CellValueChanged now, rather than when the
        ' cell loses focus, so the counter follows every click.
        If TickColIndex >= 0 Then
            If DGV.CurrentCell.ColumnIndex = TickColIndex Then
                ' Потвърждава промяната в клетката.
                DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Задава тултип на клетката от съседната колона при влизане на мишката.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DGV_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellMouseEnter
        ' Проверка - клетката да е в рабoтен диапазон
        On Error Resume Next

        ' Header and row-header cells get no tooltip.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

        Dim PrC As Object = DGV.Columns(e.ColumnIndex).Tag

        ' Only in columns whose Tag marks them as NumericToolTip: when the grid has an ET column
        ' and the row's NwT cell is not empty, the cell's tooltip is copied from the row's EwT
        ' cell.
        If PrC(LT) = eDGV_ColType.NumericToolTip Then
            If DGV.Columns.Contains(ET) Then
                If DGV.Rows(e.RowIndex).Cells(NwT).Value.ToString <> "" Then
                    DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText =
                        DGV.Rows(e.RowIndex).Cells(EwT).Value.ToString

                End If
            End If
        End If
    End Sub
#End Region

#Region "Бутоните"

    ''' <summary>
    ''' The three small buttons go to the dispatcher under their own codes.
    ''' </summary>
    Private Sub btnA_Click(sender As Object, e As EventArgs) Handles btnA.Click
        btnExit_Click(eLST_Buttons.BtnA)
    End Sub
    Private Sub btnB_Click(sender As Object, e As EventArgs) Handles btnB.Click
        btnExit_Click(eLST_Buttons.BtnB)
    End Sub
    Private Sub btnC_Click(sender As Object, e As EventArgs) Handles btnC.Click
        btnExit_Click(eLST_Buttons.BtnC)
    End Sub

    Private Sub btnMark_Click(sender As Object, e As EventArgs) Handles btnMark.Click


        ' Errors, such as no tick column, are skipped and the routine continues.
        On Error Resume Next

        Dim i As Integer = 0
        Dim RowCount As Integer = DGV.Rows.Count - 1
        Dim ActivTag As Boolean = False

        ' An empty grid leaves the Tag and ticks unchanged.
        If RowCount < 0 Then Exit Sub

        With btnMark


            ' Pressing while the Tag is Mrk unticks every row and sets the Tag to Urk; pressing
            ' otherwise ticks every row and sets it back to Mrk.
            If .Tag = Mrk Then
                .Tag = Urk
                ActivTag = False
            Else
                .Tag = Mrk
                ActivTag = True
            End If

        End With

        ' Every row, hidden or not, gets the same value; ending the edit commits it before the
        ' counter is recounted.
        DGV.BeginEdit(False)
        For i = 0 To RowCount
            DGV.Rows(i).Cells(TickColIndex).Value = ActivTag
        Next

        DGV.EndEdit()
        Show_Counter()
        On Error GoTo 0

    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        btnExit_Click(eLST_Buttons.BtnDEL)

    End Sub
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        btnExit_Click(eLST_Buttons.BtnEDIT)
    End Sub
    ''' <summary>Натискане Exit 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        btnExit_Click(eLST_Buttons.BtnEXIT)
    End Sub
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        btnExit_Click(eLST_Buttons.BtnNEW)
    End Sub
    ''' <summary>
    ''' OK does not go through the dispatcher; Connect_Data builds the result and, in View mode,
    ''' consults the distributor itself.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Connect_Data()
    End Sub

#Region "Тултип"
    ''' <summary>
    ''' Each hover tooltip is set only when the matching Buttons entry is not empty.
    ''' </summary>
    Private Sub btnOK_MouseHover(sender As Object, e As EventArgs) Handles btnOK.MouseHover
        If LSTS.Buttons(Bop) <> "" Then
            TTT.SetToolTip(btnOK, CStr(LSTS.Buttons(Bot)))
        End If
    End Sub
    Private Sub btnExit_MouseHover(sender As Object, e As EventArgs) Handles btnExit.MouseHover
        If LSTS.Buttons(Bet) <> "" Then
            TTT.SetToolTip(btnExit, CStr(LSTS.Buttons(Bet)))
        End If
    End Sub
    Private Sub btnDel_MouseHover(sender As Object, e As EventArgs) Handles btnDel.MouseHover
        If LSTS.Buttons(Bdet) <> "" Then
            TTT.SetToolTip(btnDel, CStr(LSTS.Buttons(Bdet)))
        End If
    End Sub
    ''' <summary>Задава тултип lsts.buttons 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnEdit_MouseHover(sender As Object, e As EventArgs) Handles btnEdit.MouseHover
        If LSTS.Buttons(Bef) <> "" Then
            TTT.SetToolTip(btnEdit, CStr(LSTS.Buttons(Bef)))
        End If
    End Sub
    ''' <summary>Задава тултип lsts.buttons 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNew_MouseHover(sender As Object, e As EventArgs) Handles btnNew.MouseHover
        If LSTS.Buttons(Bn) <> "" Then
            TTT.SetToolTip(btnNew, CStr(LSTS.Buttons(Bf)))
        End If
    End Sub
    Private Sub btnMark_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMark.MouseHover
        ' The mark button's tooltip follows its Tag: C3 while it is Mrk, otherwise C5.
        If btnMark.Tag = Mrk Then
            If LSTS.Checks(C2) <> "" Then
                TTT.SetToolTip(btnMark, CStr(LSTS.Checks(C3)))
            End If
        Else
            If LSTS.Checks(C4) <> "" Then
                TTT.SetToolTip(btnMark, CStr(LSTS.Checks(C5)))
            End If
        End If

    End Sub

#End Region

#End Region

#Region "Connect_Data"


    ''' <summary>
    ''' Builds Result from the grid and closes the form with Ntv set to BtnOK. Any check that fails
    ''' leaves the form open with Result unchanged.
    ''' </summary>
    Private Sub Connect_Data()


        Dim cntTicked As Integer = 0
        Dim iTick As Integer = 0
        Dim TextTick As String = ""
        Dim sTicked As String = ""
        Dim iLast As Integer = DGV.Rows.Count - 1

        ' An empty grid, or one whose rows are all hidden by the find filter so that no row is
        ' displayed, returns without closing.
        If iLast < 0 OrElse DGV.FirstDisplayedScrollingRowIndex < 0 Then GoTo LBL_FAIL

        Me.UseWaitCursor = True
        Dim aString() As String = Nothing

        With DGV

            Select Case Mode
                Case eLST_WorkModes.SelectOnly, eLST_WorkModes.EditAndSelect, _
                      eLST_WorkModes.SelectPlus

                    ' АКО ИМА TICK КОЛОНА, ВРЪЩА ТЕКУЩИТЕ СТОЙНОСТИ
                    If TickColIndex >= 0 Then

                        Dim lOT As eLST_ROType = CType(LSTS.Checks(TTo), eLST_ROType)

                        ' БРОЕНЕ НА ТИКНАТИТЕ РЕДОВЕ
                        For i As Integer = 0 To iLast
                            ' Ticked rows are counted by comparing the tick cell's text with BT.
                            If .Rows(i).Cells(TickColIndex).Value.ToString = BT Then
                                cntTicked += 1
                            End If
                        Next i

                        ' Ако се налага съобщение при липса на тикнати редове.
                        If LSTS.Checks(C1T) = True AndAlso cntTicked = 0 Then
                            If Len(LSTS.Checks(C2T)) = 0 Then
                                MsgEx(PC14, enmMsgTypes.mInfo, FCX, FCY, "", enmColorTheme.Metalic)
                            Else
                                MsgEx(CStr(LSTS.Checks(C2T)), enmMsgTypes.mInfo, FCX, FCY, "", enmColorTheme.Metalic)
                            End If
                            GoTo LBL_FAIL
                            ' Ако в броя на тикнатите редове е над допустимия максимален брой.
                        ElseIf LSTS.Checks(MnT) > 0 AndAlso cntTicked > LSTS.Checks(MxT) Then
                            If Len(LSTS.Checks(C7T)) = 0 Then
                                MsgEx(C5T + LSTS.Checks(MxT).ToString() + C6T, enmMsgTypes.mInfo, FCX, FCY, "", enmColorTheme.Metalic)
                            Else
                                MsgEx(CStr(LSTS.Checks(C7T)), enmMsgTypes.mInfo, FCX, FCY, "", enmColorTheme.Metalic)
                            End If
                            GoTo LBL_FAIL
                        End If


                        iTick = CInt(LSTS.Checks(TIC)) ' Индекс на колоната със стойностите.

                        TextTick = CStr(LSTS.Checks(TCT)) ' Разделител на TICK стойностите.

                        Select Case lOT

                            ' КОЛОНА В ТАБЛИЦАТА.                              
                            Case eLST_ROType.DataTableColumn

                                ' Sorting by the CK column sets the row order used for DT. The
                                ' code relies on grid row i, after this sort, matching DT row i:
                                ' each tick is written to DT's NE column and collected into an
                                ' ArrayList.
                                Dim ar1 As New ArrayList
                                Dim RowIndex As Integer

                                ' Сортиране по колоната с номера на реда
                                '------------------------------------------------      
                                .Sort(.Columns(CK), ComponentModel.ListSortDirection.Ascending)

                                For RowIndex = 0 To iLast
                                    ar1.Add(.Rows(RowIndex).Cells(TickColIndex).Value)
                                    DT.Rows(RowIndex)(NE) = ar1(RowIndex)
                                Next RowIndex

                                Result = ar1
                                GoTo LBL_SUCCESS

                                ' МАСИВ С ТИКОВЕТЕ.                              
                            Case eLST_ROType.ChecksArray
                                ' The ticks are returned as an ArrayList in the order of the
                                ' grid's last column.
                                Dim ar As New ArrayList

                                ' Сортиране по последната колона
                                '------------------------------------------------      
                                .Sort(.Columns(.Columns.Count - 1), ComponentModel.ListSortDirection.Ascending)

                                For RowIndex As Integer = 0 To iLast
                                    ar.Add(.Rows(RowIndex).Cells(TickColIndex).Value)
                                Next RowIndex

                                Result = ar
                                GoTo LBL_SUCCESS

                                ' КОЛОНА ОТДЕЛЕНА С РАЗДЕЛИТЕЛ.  .
                            Case eLST_ROType.SeparatedString
                                ' Без колона за стойностите не може да се формира резултат.
                                If iTick < 0 Then
                                    MsgEx(PC13, enmMsgTypes.mInfo, FCX, FCY, "", enmColorTheme.Metalic)
                                    GoTo LBL_FAIL
                                End If

                        End Select

                        Select Case lOT

                            ' ARRAY.
                            Case eLST_ROType.Array
                                ' Array result: one-based row numbers of ticked rows in grid
                                ' order, with element 0 unused. Ticks on rows 0 and 2 give
                                ' {Nothing, "1", "3"}; with none ticked Result stays Nothing.
                                cntTicked = 0
                                For r As Integer = 0 To .RowCount - 1
                                    If .Rows(r).Cells(TickColIndex).Value = True Then
                                        cntTicked += 1
                                        ReDim Preserve aString(cntTicked)
                                        aString(cntTicked) = CStr((r + 1))
                                    End If
                                Next r

                                Result = aString
                                ' КОЛОНА ОТДЕЛЕНА С РАЗДЕЛИТЕЛ.  .
                            Case eLST_ROType.SeparatedString

                                ' Stays True only if every row is ticked, hidden ones included.
                                Dim AltA As Boolean = True
                                sTicked = ""

                                ' Формиране на стойности за всички тикнати полета,
                                ' отделени със зададения разделител.
                                For r As Integer = 0 To .RowCount - 1
                                    If .Rows(r).Cells(TickColIndex).Value = True Then
                                        ' Each ticked row's TIC cell is formatted with TTF,
                                        ' left-trimmed and followed by the separator.
                                        sTicked = sTicked + LTrim(Format(.Rows(r).Cells(iTick).Value, CStr(LSTS.Checks(TTF)))) + TextTick
                                    Else
                                        AltA = False
                                    End If
                                Next r

                                If sTicked.Length > 0 Then
                                    ' Drops the trailing separator: 5 and 7 with "," give "5,7,"
                                    ' and then "5,7".
                                    sTicked = Lefts(sTicked, Len(sTicked) - Len(TextTick))
                                End If

                                ' Проверка за всички тикнати.
                                If AltA Then
                                    If LSTS.Checks(SWN) = eDGV_CheckingAll.Asterisk Then
                                        Result = "*"
                                    ElseIf LSTS.Checks(SWN) = eDGV_CheckingAll.LeadingAsterisk Then
                                        Result = "*" + sTicked
                                    Else
                                        Result = sTicked
                                    End If
                                Else
                                    Result = sTicked
                                End If
                            ' Any other result type shows PCC and keeps the form open.
                            Case Else
                                MsgEx(PCC, enmMsgTypes.mError, FCX, FCY, "", enmColorTheme.Metalic)
                                GoTo LBL_FAIL

                        End Select
                        '
                    Else

                        '
                        ' АКО НЯМА ТИК КОЛОНА СЕ ВРЪЩАТ СТОЙНОСТИТЕ
                        ' НА ИЗБРАНИЯ РЕД.
                        '
                        Dim nD As Integer = .Columns.Count

                        ' Without a tick column, the selected row's cell texts fill a one-based
                        ' array: a 3-column grid gives elements 1 to 3, with element 0 unused.
                        ReDim Preserve aString(nD)

                        Dim i As Integer = .SelectedRows(0).Index

                        For r As Integer = 0 To nD - 1
                            aString(r + 1) = .Rows(i).Cells(r).Value.ToString()
                        Next

                        Result = aString

                    End If


                ' View mode closes only when the distributor's OK reaction is not None.
                Case eLST_WorkModes.View
                    ' Проверка за обекти при форма за преглед.
                    If DGV.Rows.Count > 0 Then
                        Dim brR As eLST_ButtonReactions = ListerDistributorEx(eLST_Buttons.BtnOK, DGV, DT, FCX, FCY, Nothing)
                        If brR = eLST_ButtonReactions.None Then GoTo LBL_FAIL
                    End If
            End Select
        End With
LBL_SUCCESS:

        ' Recording OK before closing makes FormClosing skip its tick question.
        LSTS.Settings(Ntv) = eLST_Buttons.BtnOK
        Me.UseWaitCursor = False
        Me.Close()
        Exit Sub

LBL_FAIL:
        ' The failure path only restores the cursor; the form stays open for another try.
        Me.UseWaitCursor = False
    End Sub

#End Region

End Class
