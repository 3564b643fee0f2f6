Partial Class f_000_Main
	Inherits RForm

    Friend WithEvents mnuActiveUsers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgvBooks As MailBooks.DGVEx
    Friend WithEvents tmrFocus As System.Windows.Forms.Timer
    Friend WithEvents mnuRepAuthors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRepBooks As System.Windows.Forms.ToolStripMenuItem

    Private WithEvents DDR As DropDown


End Class
