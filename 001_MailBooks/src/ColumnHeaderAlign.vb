''' <summary>
''' Cell alignments of the drop-down's columns (DropDown sets DefaultCellStyle.Alignment from them).
''' </summary>
Public Enum ColumnHeaderAlign
    L = DataGridViewContentAlignment.MiddleLeft
    C = DataGridViewContentAlignment.MiddleCenter
    R = DataGridViewContentAlignment.MiddleRight
End Enum
