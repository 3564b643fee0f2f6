<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DGVEx
    Inherits DataGridView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    Private WithEvents tmrClick As System.Windows.Forms.Timer

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        'Required by the Windows Form Designer
        components = New System.ComponentModel.Container

        SuspendLayout()

        'tmrClick
        tmrClick = New System.Windows.Forms.Timer(components)
        tmrClick.Stop()
        tmrClick.Interval = mClickTime
        'DGVEx
        Name = "DGVEx"
        Size = New System.Drawing.Size(200, 100)
        ClickColorMode = mClickMode
        ClickColor = mClickClr
        MyBase.AccessibleDescription = ""
        MyBase.AllowUserToAddRows = False
        MyBase.AllowUserToDeleteRows = False
        MyBase.AllowUserToOrderColumns = False
        MyBase.AllowUserToResizeColumns = True
        MyBase.AllowUserToResizeRows = False
        MyBase.BackgroundColor = mBackColr
        MyBase.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        MyBase.ColumnHeadersHeight = mColHeadHght
        MyBase.EnableHeadersVisualStyles = False
        MyBase.GridColor = mGridClr
        MyBase.MultiSelect = mMultiSel
        MyBase.RowHeadersVisible = mRowHdrVis
        [ReadOnly] = False
        MyBase.SelectionMode = mRowSelMode
        ShowCellErrors = False
        MyBase.ShowCellToolTips = True
        ShowEditingIcon = False
        ShowRowErrors = False
        mCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        mCellStyle.BackColor = Color.White
        mCellStyle.ForeColor = Color.Black
        mCellStyle.SelectionBackColor = Color.FromArgb(208, 208, 255)
        mCellStyle.SelectionForeColor = Color.Black
        mCellStyle.Font = New Font("Tahoma", 9.75!)
        mCellStyle.Format = ""
        mCellStyle.Padding = New Padding(0)
        mCellStyle.WrapMode = DataGridViewTriState.False
        mHCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        mHCellStyle.BackColor = Color.WhiteSmoke
        mHCellStyle.ForeColor = Color.FromArgb(78, 77, 110)
        mHCellStyle.SelectionBackColor = Color.FromArgb(224, 223, 227)
        mHCellStyle.SelectionForeColor = Color.FromArgb(78, 77, 110)
        mHCellStyle.Font = New Font("Tahoma", 9.75!, FontStyle.Bold)
        mHCellStyle.Format = ""
        mHCellStyle.Padding = New Padding(0)
        mHCellStyle.WrapMode = DataGridViewTriState.False

        ResumeLayout(False)
        PerformLayout()

    End Sub

End Class
