''' <summary>
''' Keyed collection of ValItem in the order added. Item raises for a missing key.
''' </summary>
Friend Class ValItems
    Private mCol As New Collection

    Public Function Add(ByVal ValName As String, ByVal Value As Object, Optional ByVal sKey As String = "") As ValItem
        Dim objNewMember As New ValItem
        objNewMember.ValName = ValName
        objNewMember.Value = Value
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember, sKey)
        End If
        Add = objNewMember
    End Function

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As ValItem
        Get
            Item = mCol.Item(vntIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count()
        End Get
    End Property

    ''' <summary>The items in the order added, for For Each.</summary>
    Public ReadOnly Property Items() As Collection
        Get
            Items = mCol
        End Get
    End Property
End Class
