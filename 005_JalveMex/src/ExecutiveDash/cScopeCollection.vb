Namespace ExecutiveDash
''' <summary>
''' ID is a new GUID string per instance, and cSecurity.DelItemByID matches on it to delete a scope.
''' </summary>
<Serializable()> Public Class cScope
    '*********************************************************************************************************************
    'PURPOSE: Object for holding user scope restrictions
    '*********************************************************************************************************************

    Public FileName As String = ""
    Public LibraryName As String = ""
    Public AllowAccess As Boolean = True
    Public ID As String = System.Guid.NewGuid.ToString
    Public Enum eScopeType
        Library
        File
    End Enum
    ''' <summary>
    ''' A new scope defaults to File type, allows access, and is not enforced.
    ''' </summary>
    Public Scopetype As eScopeType = cScope.eScopeType.File
    Public Enforce As Boolean = False

End Class

''' <summary>
''' Add and Item accept and return only cScope, which gives the scopes a typed interface over
''' CollectionBase's untyped list.
''' </summary>
<Serializable()> Public Class cScopeCollection
    '*********************************************************************************************************************
    'PURPOSE: Collection for holding user scope restrictions
    '*********************************************************************************************************************
    Inherits CollectionBase
    Public Sub Add(ByVal aScope As cScope)
        List.Add(aScope)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a item at the supplied index. 
        If index > Count - 1 Or index < 0 Then
            System.Windows.Forms.MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As cScope
        Get
            Return CType(List.Item(index), cScope)
        End Get
    End Property

End Class

End Namespace
