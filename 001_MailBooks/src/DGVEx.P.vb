Partial Class DGVEx
    ''' <summary>
    ''' Keys of the PropertyCollection that DGV_AddColumn puts on a column's Tag.
    ''' </summary>
    Private NotInheritable Class P
        Public Const DGV_ColType As String = cnCP_ColDataType
        Public Const DGV_SortMode As String = cnCP_ColSortMode
    End Class
End Class
