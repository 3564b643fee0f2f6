' Partial definition of a Windows Forms window built on RForm, holding the designer-declared
' controls, timers, a background worker and the window's private state. The constructor runs
' InitializeComponent, and Dispose tears down the component container together with the base form.
' Every control field is declared WithEvents, so handlers in other parts of this class can attach
' to them with Handles clauses. The fields in the Variables region start with fixed defaults:
' tables empty, views set to None, most flags False, and one index at -1.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class f_000_Main
	Inherits RForm

#Region "Constructors  and Destructor"

	''' <summary>
	''' Creates the base form first, then InitializeComponent builds and wires the controls.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Me.InitializeComponent()
	End Sub

	''' <summary>
	''' Frees the component container only when disposing is True, meaning it was called through
	''' Dispose rather than from finalization. The base Dispose runs last in both cases, so the
	''' form's own handle and child controls are still released.
	''' </summary>
	<DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' CMD can still be Nothing if it was never created, so the check avoids a null reference
		' during teardown.
		If disposing AndAlso (Not Me.CMD Is Nothing) Then
			Me.CMD.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
#End Region

#Region "Component Designer"

	''' <summary>
	''' Components placed in this container are disposed together with the form by Dispose above.
	''' </summary>
	Private CMD As System.ComponentModel.IContainer

	''' <summary>
	''' WithEvents rewires any Handles-based event handlers whenever one of these fields is
	''' reassigned.
	''' </summary>
	Private WithEvents GFrame1 As MailBooks.GFrame
	Private WithEvents Btn1 As MailBooks.BtnEx
	Private WithEvents Panel1 As System.Windows.Forms.Panel
	Private WithEvents Radio1 As MailBooks.RadioBtn
	Private WithEvents Radio2 As MailBooks.RadioBtn
	Private WithEvents Radio3 As MailBooks.RadioBtn
	Private WithEvents Txt1 As MailBooks.TxtEx
	Private WithEvents Label1 As System.Windows.Forms.Label
	Private WithEvents Label2 As System.Windows.Forms.Label
	Private WithEvents Label3 As System.Windows.Forms.Label
	Private WithEvents Panel2 As System.Windows.Forms.Panel
	Private WithEvents Btn2 As MailBooks.BtnEx
	Private WithEvents Btn3 As MailBooks.BtnEx
	Private WithEvents Btn4 As MailBooks.BtnEx
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents Btn5 As MailBooks.BtnEx
	Private WithEvents Btn6 As MailBooks.BtnEx
	Private WithEvents Label4 As System.Windows.Forms.Label
	Private WithEvents Label5 As System.Windows.Forms.Label
	Private WithEvents Btn7 As MailBooks.BtnEx
	Private WithEvents Btn8 As MailBooks.BtnEx
	Private WithEvents Panel3 As System.Windows.Forms.Panel
	Private WithEvents Btn9 As MailBooks.BtnEx
	Private WithEvents Btn10 As MailBooks.BtnEx
	Private WithEvents Btn11 As MailBooks.BtnEx
	Private WithEvents Btn12 As MailBooks.BtnEx
	Private WithEvents Btn13 As MailBooks.BtnEx
	Private WithEvents CtxMenu1 As System.Windows.Forms.ContextMenuStrip
	Private WithEvents MenuItem1 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents Separator1 As System.Windows.Forms.ToolStripSeparator
	Private WithEvents MenuItem2 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents MenuItem3 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents Separator2 As System.Windows.Forms.ToolStripSeparator
	Private WithEvents Btn14 As MailBooks.BtnEx
	Private WithEvents MenuItem4 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents Separator3 As System.Windows.Forms.ToolStripSeparator
	Private WithEvents Btn15 As MailBooks.BtnEx
	Private WithEvents Radio4 As MailBooks.RadioBtn
	Private WithEvents Btn16 As MailBooks.BtnEx
	Private WithEvents Label6 As System.Windows.Forms.Label
	Private WithEvents GFrame2 As MailBooks.GFrame
	Private WithEvents Btn17 As MailBooks.BtnEx
	Private WithEvents MenuItem5 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents Separator4 As System.Windows.Forms.ToolStripSeparator
	Private WithEvents Btn18 As MailBooks.BtnEx
	Private WithEvents Timer1 As System.Windows.Forms.Timer
	Private WithEvents Timer2 As System.Windows.Forms.Timer
	Private WithEvents Timer3 As System.Windows.Forms.Timer
	Private WithEvents Btn19 As MailBooks.BtnEx
	Private WithEvents Timer4 As System.Windows.Forms.Timer
	Private WithEvents Timer5 As System.Windows.Forms.Timer
	Private WithEvents Panel4 As System.Windows.Forms.Panel
	Private WithEvents Radio5 As MailBooks.RadioBtn
	Private WithEvents Radio6 As MailBooks.RadioBtn
	Private WithEvents MenuItem6 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents Timer6 As System.Windows.Forms.Timer
	Private WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
	Private WithEvents Radio7 As MailBooks.RadioBtn
	Private WithEvents Radio8 As MailBooks.RadioBtn
	Private WithEvents Radio9 As MailBooks.RadioBtn
	Private WithEvents Line1 As MailBooks.Line3D
	Private WithEvents Line2 As MailBooks.Line3D
	Private WithEvents Btn20 As MailBooks.BtnEx
	Private WithEvents Btn21 As MailBooks.BtnEx
	Private WithEvents Line3 As MailBooks.Line3D
	Private WithEvents Txt2 As MailBooks.TxtEx
	Private WithEvents Btn22 As MailBooks.BtnEx
	Private WithEvents Btn23 As MailBooks.BtnEx
	Private WithEvents Txt3 As MailBooks.TxtEx
	Private WithEvents Line4 As Line3D
	Private WithEvents Btn24 As MailBooks.BtnEx

	Private WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
	Private WithEvents Separator5 As System.Windows.Forms.ToolStripSeparator
	Private WithEvents MenuItem7 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents MenuItem8 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents Grid1 As MailBooks.DGVEx
	Private WithEvents Timer7 As System.Windows.Forms.Timer
	Private WithEvents MenuItem9 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents MenuItem10 As System.Windows.Forms.ToolStripMenuItem

#End Region

#Region "Variables"

	''' <summary>
	''' Created by the field initializer, so it exists before the constructor body calls
	''' InitializeComponent. Friend lets other code in the same assembly reach it.
	''' </summary>
	Friend WithEvents NDD As NativeDropDown = New NativeDropDown
	''' <summary>
	''' Starts as Nothing until a drop-down is assigned.
	''' </summary>
	Private ActiveDropDown As DropDown

	''' <summary>
	''' The three tables start as Nothing, so any code that reads them before they are filled must
	''' allow for a null value.
	''' </summary>
	Private Table1 As DataTable = Nothing
	Private Table2 As DataTable = Nothing
	Private Table3 As DataTable = Nothing

	Private Flag1 As Boolean = False
	Private Flag2 As Boolean = False
	Private Flag3 As Boolean = False
	Private Str1 As String = ""

	''' <summary>
	''' Unlike the other flags, these two start as True.
	''' </summary>
	Private Flag4 As Boolean = True
	Private Flag5 As Boolean = True
	Private Str2 As String = ""
	Private Str3 As String = ""
	Private Str4 As String = ""
	Private Str5 As String = ""

	''' <summary>
	''' Both fonts are built once, when the form instance is constructed, from the names supplied by
	''' m_Language at size 9.75. m_Language must therefore already be set before the form is
	''' created. The only difference between the two calls is the first Boolean argument, which is
	''' True for the bold font.
	''' </summary>
	Private BoldFont As Font = GetNewFont(m_Language.BoldFontName, 9.75, True, False, False, False)
	Private RegularFont As Font = GetNewFont(m_Language.RegularFontName, 9.75, False, False, False, False)
	Private Flag6 As Boolean = False
	Private Flag7 As Boolean = False
	Private Flag8 As Boolean = False
	Private Flag9 As Boolean = False

	''' <summary>
	''' Both views start at None until one is chosen.
	''' </summary>
	Private CurrentCustomerView As CustomerView = CustomerView.None
	Private CurrentArticleView As ArticleView = ArticleView.None

	''' <summary>
	''' Defaults to False, so archive refreshes happen unless this is switched on.
	''' </summary>
	Private NoArchiveRefresh As Boolean = False	' kein Refresh des Kunden- / Artikel-Archiv

	Private Flag10 As Boolean = False
	''' <summary>
	''' Starts at -1, a value no zero-based position can hold, so it stays distinct from any real
	''' index.
	''' </summary>
	Private Index1 As Integer = -1
	Private Flag11 As Boolean = False
#End Region

End Class
