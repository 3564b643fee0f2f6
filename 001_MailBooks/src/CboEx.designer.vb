<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CboEx
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        _Loaded = False
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

#Region " Windows Form Designer generated code "

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse en el Diseñador de Windows Forms.
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TimerDD = New System.Windows.Forms.Timer(Me.components)
        Me.TimerCombo = New System.Windows.Forms.Timer(Me.components)
        Me.TimerFocus = New System.Windows.Forms.Timer(Me.components)
        Me.CB = New System.Windows.Forms.ComboBox
        Me.TB = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'CB
        '
        Me.CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB.Font = New System.Drawing.Font(My.Resources.RcStr01, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CB.Location = New System.Drawing.Point(0, 0)
        Me.CB.Name = My.Resources.RcStr02
        Me.CB.Margin = New System.Windows.Forms.Padding(0)
        Me.CB.Size = New System.Drawing.Size(21, 24)
        '
        'TB
        '
        Me.TB.BackColor = System.Drawing.Color.White
        Me.TB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TB.Font = New System.Drawing.Font(My.Resources.RcStr03, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TB.ForeColor = System.Drawing.Color.Black
        Me.TB.Location = New System.Drawing.Point(1, 1)
        Me.TB.Margin = New System.Windows.Forms.Padding(0)
        Me.TB.Size = New System.Drawing.Size(0, 21)
        '
        'CboEx
        '
        Me.Controls.Add(Me.CB)
        Me.Controls.Add(Me.TB)
        Me.BackColor = System.Drawing.Color.White
        Me.Font = New System.Drawing.Font(My.Resources.RcStr04, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Margin = New System.Windows.Forms.Padding(3)
        Me.Name = My.Resources.RcStr05
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(121, 23)
        DropDownStyle = enmStyles.DropDownList
        Me.CB.ResumeLayout(False)
        Me.CB.PerformLayout()
        TB.ResumeLayout(False)
        TB.PerformLayout()
        ResumeLayout(False)
        PerformLayout()

    End Sub

#End Region

    Public WithEvents CB As System.Windows.Forms.ComboBox
    Private WithEvents TB As System.Windows.Forms.TextBox
    Private WithEvents TimerDD As System.Windows.Forms.Timer
    Private WithEvents TimerCombo As System.Windows.Forms.Timer
    Private WithEvents TimerFocus As System.Windows.Forms.Timer

End Class
