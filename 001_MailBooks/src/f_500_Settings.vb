Public Class f_500_Settings

    ' Where the choices are kept: the list shown at start (1 main, 2 full, 3 my library, as the main
    ' window's list options) and, for each search option (by its Tag, as the main window's), "1" when
    ' it is offered while typing.
    Friend Const SetApp As String = "MailBooks"
    Friend Const SetSection As String = "Settings"
    Friend Const SetList As String = "List"
    Friend Const SetFind As String = "Find"

    ''' <summary>
    ''' InitializeComponent must run first, since it creates every control on the form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub f_500_Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case GetSetting(SetApp, SetSection, SetList, "1")
            Case "2" : optFull.Checked = True
            Case "3" : optMy.Checked = True
            Case Else : optMain.Checked = True
        End Select
        For Each chk As RadioBtn In New RadioBtn() {chkName, chkAutor, chkSeria, chkGenre, chkOwner}
            chk.Checked = GetSetting(SetApp, SetSection, SetFind & chk.Tag, "1") <> "0"
        Next
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim sList As String = "1"
        If optFull.Checked Then sList = "2"
        If optMy.Checked Then sList = "3"
        SaveSetting(SetApp, SetSection, SetList, sList)
        For Each chk As RadioBtn In New RadioBtn() {chkName, chkAutor, chkSeria, chkGenre, chkOwner}
            SaveSetting(SetApp, SetSection, SetFind & chk.Tag, chk.CheckValue.ToString)
        Next
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

End Class
