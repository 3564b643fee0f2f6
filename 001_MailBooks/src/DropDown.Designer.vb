<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DropDown
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Loaded = False
        Try
            If Disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.P = New System.Windows.Forms.Panel()
        Me.TB = New System.Windows.Forms.TextBox()
        Me.tmrFocus = New System.Windows.Forms.Timer()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Col0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P.SuspendLayout()
        Me.SuspendLayout()
        '
        'P
        '
        Me.P.BackColor = System.Drawing.Color.PaleGreen
        Me.P.Dock = System.Windows.Forms.DockStyle.Top
        Me.P.Location = New System.Drawing.Point(1, 1)
        Me.P.Name = "P"
        Me.P.Padding = New System.Windows.Forms.Padding(5, 1, 1, 0)
        Me.P.Size = New System.Drawing.Size(48, DDS.TextPanelHeight)
        Me.P.TabIndex = 0
        Me.P.Controls.Add(Me.TB)
        '
        'TB
        '
        Me.TB.BackColor = System.Drawing.Color.PaleGreen
        Me.TB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TB.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TB.Dock = System.Windows.Forms.DockStyle.None
        Me.TB.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TB.ForeColor = System.Drawing.Color.Black
        Me.TB.Location = New System.Drawing.Point(1, 1)
        Me.TB.Margin = New System.Windows.Forms.Padding(0)
        Me.TB.Name = "TB"
        Me.TB.Size = New System.Drawing.Size(42, 16)
        Me.TB.TabIndex = 1
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeColumns = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV.ColumnHeadersDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DGV.ColumnHeadersVisible = False
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col0, Me.Col1, Me.Col2, Me.Col3, Me.Col4, Me.Col5})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DGV.EnableHeadersVisualStyles = False
        Me.DGV.Location = New System.Drawing.Point(1, 23)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowTemplate.Height = 20
        Me.DGV.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowCellErrors = False
        Me.DGV.ShowCellToolTips = True
        Me.DGV.ShowEditingIcon = False
        Me.DGV.ShowRowErrors = False
        Me.DGV.Size = New System.Drawing.Size(48, 10)
        Me.DGV.TabStop = False
        Me.DGV.TabIndex = 2
        '
        'Col0
        '
        Me.Col0.HeaderText = ""
        Me.Col0.Name = "Col0"
        Me.Col0.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col1
        '
        Me.Col1.HeaderText = ""
        Me.Col1.Name = "Col1"
        Me.Col1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col2
        '
        Me.Col2.HeaderText = ""
        Me.Col2.Name = "Col2"
        Me.Col2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col3
        '
        Me.Col3.HeaderText = ""
        Me.Col3.Name = "Col3"
        Me.Col3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col4
        '
        Me.Col4.HeaderText = ""
        Me.Col4.Name = "Col4"
        Me.Col4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col5
        '
        Me.Col5.HeaderText = ""
        Me.Col5.Name = "Col5"
        Me.Col5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'tmrFocus
        '
        Me.tmrFocus.Stop()
        Me.tmrFocus.Interval = 10
        '
        'DropDown
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.P)
        Me.P.ResumeLayout(False)
        Me.P.PerformLayout()
        Me.P.BringToFront()
        Me.Controls.Add(Me.DGV)
        Me.BackColor = System.Drawing.Color.PaleGreen
        Me.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.ControlBox = False
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.Name = "DropDown"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.Size = New System.Drawing.Size(50, DDS.TextPanelHeight + 2)
        Me.TopMost = True
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private P As System.Windows.Forms.Panel
    Private WithEvents DGV As System.Windows.Forms.DataGridView
    Private WithEvents TB As System.Windows.Forms.TextBox
    Private WithEvents Col0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Col1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Col3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Col4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Col5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents tmrFocus As System.Windows.Forms.Timer

End Class
