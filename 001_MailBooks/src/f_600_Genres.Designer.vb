<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_600_Genres
    Inherits MailBooks.RForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_600_Genres))
        Me.L2 = New System.Windows.Forms.Label
        Me.L1 = New System.Windows.Forms.Label
        Me.dgvG = New MailBooks.DGVEx
        Me.dgvS = New MailBooks.DGVEx
        Me.btnDel = New MailBooks.BtnEx
        Me.btnAdd = New MailBooks.BtnEx
        Me.txtGenres = New MailBooks.TxtEx
        Me.L3 = New System.Windows.Forms.Label
        Me.btnExit = New MailBooks.BtnEx
        Me.TTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSave = New MailBooks.BtnEx
        Me.btnHelp = New MailBooks.BtnEx
        Me.L4 = New System.Windows.Forms.Label
        CType(Me.dgvG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'L2
        '
        Me.L2.AutoSize = True
        Me.L2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L2.ForeColor = System.Drawing.Color.Blue
        Me.L2.Location = New System.Drawing.Point(415, 53)
        Me.L2.Name = "L2"
        Me.L2.Size = New System.Drawing.Size(69, 16)
        Me.L2.TabIndex = 5
        Me.L2.Text = "Selections:"
        '
        'L1
        '
        Me.L1.AutoSize = True
        Me.L1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L1.ForeColor = System.Drawing.Color.Blue
        Me.L1.Location = New System.Drawing.Point(24, 53)
        Me.L1.Name = "L1"
        Me.L1.Size = New System.Drawing.Size(111, 16)
        Me.L1.TabIndex = 4
        Me.L1.Text = "Current Genres:"
        '
        'dgvG
        '
        Me.dgvG.ClickColor = System.Drawing.Color.Lavender
        Me.dgvG.HoverColor = System.Drawing.Color.PaleTurquoise
        Me.dgvG.Location = New System.Drawing.Point(25, 72)
        Me.dgvG.Name = "dgvG"
        Me.dgvG.Properties = Nothing
        Me.dgvG.ReadOnly = True
        Me.dgvG.ShowCellToolTips = False
        Me.dgvG.Size = New System.Drawing.Size(370, 379)
        Me.dgvG.TabIndex = 6
        '
        'dgvS
        '
        Me.dgvS.ClickColor = System.Drawing.Color.Lavender
        Me.dgvS.HoverColor = System.Drawing.Color.PaleTurquoise
        Me.dgvS.Location = New System.Drawing.Point(417, 72)
        Me.dgvS.Name = "dgvS"
        Me.dgvS.Properties = Nothing
        Me.dgvS.ReadOnly = True
        Me.dgvS.ShowCellToolTips = False
        Me.dgvS.Size = New System.Drawing.Size(370, 379)
        Me.dgvS.TabIndex = 7
        '
        'btnDel
        '
        Me.btnDel.Icon = CType(resources.GetObject("btnDel.Icon"), System.Drawing.Icon)
        Me.btnDel.Location = New System.Drawing.Point(740, 472)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(23, 23)
        Me.btnDel.TabIndex = 43
        Me.TTT.SetToolTip(Me.btnDel, "Delete")
        '
        'btnAdd
        '
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(716, 472)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(23, 23)
        Me.btnAdd.TabIndex = 44
        Me.TTT.SetToolTip(Me.btnAdd, "Add")
        '
        'txtGenres
        '
        Me.txtGenres.AllowClear = True
        Me.txtGenres.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtGenres.Location = New System.Drawing.Point(94, 472)
        Me.txtGenres.Name = "txtGenres"
        Me.txtGenres.ReadOnly = True
        Me.txtGenres.Size = New System.Drawing.Size(621, 23)
        Me.txtGenres.TabIndex = 45
        '
        'L3
        '
        Me.L3.AutoSize = True
        Me.L3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L3.ForeColor = System.Drawing.Color.Blue
        Me.L3.Location = New System.Drawing.Point(24, 475)
        Me.L3.Name = "L3"
        Me.L3.Size = New System.Drawing.Size(68, 16)
        Me.L3.TabIndex = 46
        Me.L3.Text = "Genre List:"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(675, 515)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(115, 27)
        Me.btnExit.TabIndex = 48
        Me.btnExit.Text = "E&xit"
        Me.TTT.SetToolTip(Me.btnExit, "Exit")
        '
        'btnSave
        '
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(764, 472)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(23, 23)
        Me.btnSave.TabIndex = 50
        Me.TTT.SetToolTip(Me.btnSave, "Save Genres To Output")
        '
        'btnHelp
        '
        Me.btnHelp.Icon = CType(resources.GetObject("btnHelp.Icon"), System.Drawing.Icon)
        Me.btnHelp.Location = New System.Drawing.Point(642, 515)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(27, 27)
        Me.btnHelp.TabIndex = 51
        Me.TTT.SetToolTip(Me.btnHelp, "Help")
        '
        'L4
        '
        Me.L4.AutoSize = True
        Me.L4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L4.ForeColor = System.Drawing.Color.Blue
        Me.L4.Location = New System.Drawing.Point(24, 511)
        Me.L4.Name = "L4"
        Me.L4.Size = New System.Drawing.Size(506, 32)
        Me.L4.TabIndex = 49
        Me.L4.Text = "Hint: It is adviced that Details, Publishers, Authors, and Subjects are not chan" & _
            "ged once added, since they are linked to each other through their ID's. i.e. usi" & _
            "ng a genre to reference others."
        '
        'f_600_Genres
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(812, 565)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.L4)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.L3)
        Me.Controls.Add(Me.txtGenres)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.dgvS)
        Me.Controls.Add(Me.dgvG)
        Me.Controls.Add(Me.L2)
        Me.Controls.Add(Me.L1)
        Me.Name = "f_600_Genres"
        Me.Text = "Book Genres"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        CType(Me.dgvG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L2 As System.Windows.Forms.Label
    Friend WithEvents L1 As System.Windows.Forms.Label
    Friend WithEvents dgvS As MailBooks.DGVEx
    Friend WithEvents btnDel As MailBooks.BtnEx
    Friend WithEvents btnAdd As MailBooks.BtnEx
    Friend WithEvents txtGenres As MailBooks.TxtEx
    Friend WithEvents L3 As System.Windows.Forms.Label
    Friend WithEvents btnExit As MailBooks.BtnEx
    Friend WithEvents TTT As System.Windows.Forms.ToolTip
    Friend WithEvents L4 As System.Windows.Forms.Label
    Friend WithEvents btnSave As MailBooks.BtnEx
    Private WithEvents dgvG As MailBooks.DGVEx
    Friend WithEvents btnHelp As MailBooks.BtnEx
End Class
