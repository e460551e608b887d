''' <summary>
''' A named value: a String read from an .ini file, or a Collection of SortItem in Bom.SortBlocks.
''' </summary>
Friend Class ValItem
    Public ValName As String
    Public Value As Object
End Class
