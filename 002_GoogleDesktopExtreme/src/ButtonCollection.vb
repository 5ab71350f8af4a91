''' <summary>
''' Typed list of ButtonInfo built on CollectionBase; each read casts the underlying List entry back
''' to ButtonInfo. Move and Replace both insert first and then call RemoveAt, so the count briefly
''' grows by one between the two steps.
''' </summary>
Public Class ButtonCollection
    Inherits CollectionBase

    Default Public Overloads Property item(ByVal index As Integer) As ButtonInfo
        Get
            Return CType(List(index), ButtonInfo)
        End Get
        Set(ByVal Value As ButtonInfo)
            List(index) = Value
        End Set
    End Property

    Public Function Add(ByVal item As ButtonInfo) As Integer
        Return List.Add(item)
    End Function

    Public Sub Remove(ByVal item As ButtonInfo)
        List.Remove(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As ButtonInfo)
        List.Insert(index, item)
    End Sub

    Public Sub Move(ByVal oldindex As Integer, ByVal newindex As Integer)
        Select Case newindex
            Case Is < oldindex
                'move up
                List.Insert(newindex, List.Item(oldindex))
                ' The insert pushed the original up one slot to oldindex + 1, so it is removed
                ' there; e.g. A,B,C,D with Move(3,1) gives A,D,B,C,D, then A,D,B,C.
                List.RemoveAt(oldindex + 1)
            Case Is > oldindex
                'move down
                List.Insert(newindex, List.Item(oldindex))
                List.RemoveAt(oldindex)
            Case oldindex
                'do nothing
        End Select
    End Sub

    Public Sub Replace(ByVal index As Integer, ByVal newitem As ButtonInfo)
        List.Insert(index, newitem)
        ' The insert shifted the old item to index + 1, so removing it there leaves newitem at
        ' index.
        List.RemoveAt(index + 1)
    End Sub

End Class
