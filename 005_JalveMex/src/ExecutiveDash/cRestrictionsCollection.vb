Imports System.Collections.Generic
Namespace ExecutiveDash

<Serializable()> Public Class cRestriction
    '*********************************************************************************************************************
    'PURPOSE: Object for holding crieteria for data level security
    '*********************************************************************************************************************
    Public Field As String = ""
    Public Id As String = System.Guid.NewGuid.ToString
    Public WhereClause As String = ""
    Public Enforce As Boolean = False
End Class

<Serializable()> Public Class cRestrictionsCollection
    '*********************************************************************************************************************
    'PURPOSE: Collection for holding criteria for data level Security
    '*********************************************************************************************************************
    Inherits CollectionBase
    Public Sub Add(ByVal aRestriction As cRestriction)
        List.Add(aRestriction)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a item at the supplied index. 
        If index > Count - 1 Or index < 0 Then
            System.Windows.Forms.MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As cRestriction
        Get
            Return List(index)
        End Get
    End Property
End Class
End Namespace
