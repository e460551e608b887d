''' <summary>
''' Keyed collection of SortItem. Item takes a 1-based index or a key and raises for a missing key.
''' </summary>
Friend Class SortItems
    Private mCol As New Collection

    ''' <summary>
    ''' An empty sKey stores the item without a key, so it can be reached only by its 1-based
    ''' position; a key already in use makes Collection.Add throw an ArgumentException.
    ''' </summary>
    Public Function Add(ByVal SortValue As String, ByVal BlockHandles As String, ByVal InfoAttributes As Object, ByVal SortCode As String, ByVal SortSize As String, Optional ByVal sKey As String = "") As SortItem
        Dim objNewMember As New SortItem
        objNewMember.SortValue = SortValue
        objNewMember.BlockHandles = BlockHandles
        objNewMember.InfoAttributes = InfoAttributes
        objNewMember.SortCode = SortCode
        objNewMember.SortSize = SortSize
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember, sKey)
        End If
        Add = objNewMember
    End Function

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As SortItem
        Get
            Item = mCol.Item(vntIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count()
        End Get
    End Property

    ''' <summary>
    ''' Removing by position shifts every later item down by one, so a loop that removes by index
    ''' must run from Count down to 1.
    ''' </summary>
    Public Sub Remove(ByVal vntIndexKey As Object)
        mCol.Remove(vntIndexKey)
    End Sub
End Class
