''' <summary>
''' One BOM row: the attributes of its first info block and the handles of every identical block.
''' </summary>
Friend Class SortItem
    Public SortValue As String
    ''' <summary>Comma-separated handles of the blocks in this row.</summary>
    Public BlockHandles As String
    Public InfoAttributes As Object
    Public SortCode As String
    Public SortSize As String
End Class
