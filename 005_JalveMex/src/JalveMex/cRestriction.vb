Namespace JalveMex
<Serializable()> Public Class cRestriction
    Public Field As String = ""
    Public Id As String = System.Guid.NewGuid.ToString
    Public WhereClause As String = ""
    Public Enforce As Boolean = False
End Class

<Serializable()> Public Class cRestrictionsCollection : Inherits CollectionBase
    Public Sub Add(ByVal aRestriction As cRestriction)
        ' Add a restriction object to the internal list.
        List.Add(aRestriction)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Don't bother removing an invalid index.
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As cRestriction
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the cRestriction type, then returned to the 
            ' caller.
            Return CType(List.Item(index), cRestriction)
        End Get
    End Property


End Class
End Namespace
