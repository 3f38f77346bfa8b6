Namespace JalveMex
<Serializable()> Public Class cScope
    Public FileName As String = ""
    Public LibraryName As String = ""
    Public AllowAccess As Boolean = True
    Public ID As String = System.Guid.NewGuid.ToString
    Enum eScopeType
        Library
        File
    End Enum
    Public Scopetype As eScopeType = eScopeType.File
    Public Enforce As Boolean = False
End Class
<Serializable()> Public Class cScopeCollection : Inherits CollectionBase
    Public Sub Add(ByVal aScope As cScope)
        ' Add a scope object to the internal list.
        List.Add(aScope)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Don't bother removing an invalid index.
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As cScope
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the cScope type, then returned to the 
            ' caller.
            Return CType(List.Item(index), cScope)
        End Get
    End Property


End Class
End Namespace
