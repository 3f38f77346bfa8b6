Namespace ExecutiveDash
<Serializable()> Public Class cUser
    '*********************************************************************************************************************
    'PURPOSE: Primary processing object for Query Manger 
    '*********************************************************************************************************************
    Public Admin As Boolean = False
    Public ExecuteSummaryQueries As Boolean = True
    Public ExecuteDetailQueryies As Boolean = True
    Public DesignQueries As Boolean = False
    Public AddModifyConnections As Boolean = False
    Public ID As String = System.Guid.NewGuid.ToString
    Public UserName As String = ""
    Public Password As String = ""
    Public Restrictions As New cRestrictionsCollection
    Public Scopes As New cScopeCollection

    Public Function Authorized(ByRef SQL As String) As Boolean

    End Function

    Public Function SecureSQL(ByVal SQL As String) As String
        Dim FromIndex As Integer
        Dim WhereIndex As Integer
        Dim GroupByIndex As Integer
        Dim HavingIndex As Integer
        Dim OrderByIndex As Integer
        Dim RestrictionsRequired As String = "TEMPRESTRICTION"
        Dim FromClause As String
        Dim WhereClause As String
        Dim GroupByClause As String
        Dim OrderByClause As String
        Dim NewSQL As String
        Dim FieldList As String

        '**************************************************************************************************************************
        'here we need to find key SQL elements
        WhereIndex = SQL.ToUpper.IndexOf("WHERE ")
        ' FROM may be followed by a line break as well as a space; without a FROM there is no
        ' table to restrict.
        Dim FromMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(SQL, "FROM\s", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If Not FromMatch.Success Then Return SQL
        FromIndex = FromMatch.Index
        GroupByIndex = SQL.ToUpper.IndexOf("GROUP BY ")
        HavingIndex = SQL.ToUpper.IndexOf("HAVING ")
        OrderByIndex = SQL.ToUpper.IndexOf("ORDER BY ")
        'All that matters to us is the FROM and WHERE sections....
        '**************************************************************************************************************************

        FieldList = SQL.Substring(0, FromIndex)

        If WhereIndex > -1 Then
            FromClause = SQL.Substring(FromIndex, WhereIndex - FromIndex)
            If GroupByIndex > -1 Then
                WhereClause = SQL.Substring(WhereIndex, GroupByIndex - WhereIndex)
                If OrderByIndex > -1 Then
                    GroupByClause = SQL.Substring(GroupByIndex, OrderByIndex - GroupByIndex)
                    OrderByClause = SQL.Substring(OrderByIndex)
                Else
                    GroupByClause = SQL.Substring(GroupByIndex)
                End If
            Else
                If OrderByIndex > -1 Then
                    WhereClause = SQL.Substring(WhereIndex, OrderByIndex - WhereIndex)
                    OrderByClause = SQL.Substring(OrderByIndex)
                Else
                    WhereClause = SQL.Substring(WhereIndex)
                End If

            End If

        Else
            If GroupByIndex > -1 Then
                FromClause = SQL.Substring(FromIndex, GroupByIndex - FromIndex)
                If OrderByIndex > -1 Then
                    GroupByClause = SQL.Substring(GroupByIndex, OrderByIndex - GroupByIndex)
                    OrderByClause = SQL.Substring(OrderByIndex)
                Else
                    GroupByClause = SQL.Substring(GroupByIndex)
                End If
            Else
                If OrderByIndex > -1 Then
                    FromClause = SQL.Substring(FromIndex, OrderByIndex - FromIndex)
                    OrderByClause = SQL.Substring(OrderByIndex)
                Else
                    FromClause = SQL.Substring(FromIndex)
                End If
            End If
        End If

        'Here we have the bits we want to work with in the from 


        RestrictionsRequired = GetRestrictions(FromClause)
        '*****************************************************************************************************************
        'Here we want to check for restriction elements in the from clause and place them in the 
        'final query
        '*********************************************************************************************************************
        'Before we add the restrictions we have to check if the restrictions exist and if there
        'is an existing where clause and how to position the restrictions

        If WhereClause Is Nothing Then
            If RestrictionsRequired Is Nothing = False Then
                WhereClause = " WHERE "
            End If
        Else
            If RestrictionsRequired Is Nothing = False Then
                WhereClause = WhereClause.Substring(0, 6) & "(" & WhereClause.Substring(6) & ") AND "
            End If
        End If

        If RestrictionsRequired = "" Then
            NewSQL = FieldList & FromClause & WhereClause & GroupByClause & OrderByClause
        Else
            NewSQL = FieldList & FromClause & WhereClause & " ( " & RestrictionsRequired & ") " & GroupByClause & OrderByClause
        End If
        Return NewSQL
    End Function

    Private Function GetRestrictions(ByVal sFrom As String) As String
        Dim sWhere As String
        Dim RestrictionTable As String
        For Each aRestriction As cRestriction In Restrictions
            If aRestriction.Enforce Then
                '*****************************************************************************************************************
                'Here we discover if the restriction table is in the query, and if so is a restrction enforced and then add it to the
                'final query
                RestrictionTable = aRestriction.Field.Substring(0, aRestriction.Field.LastIndexOf("."))
                If sFrom.ToUpper.IndexOf(RestrictionTable.ToUpper) > -1 Then
                    'Then the restriction table is in the from
                    sWhere &= " " & aRestriction.Field & aRestriction.WhereClause & " AND "
                End If
            End If
        Next
        If sWhere Is Nothing = False Then
            If sWhere.EndsWith(" AND ") Then sWhere = sWhere.Substring(0, sWhere.Length - 5)
        End If
        Return sWhere
    End Function

End Class

<Serializable()> Public Class cUsersCollection
    '*********************************************************************************************************************
    'PURPOSE: List collection for users
    '*********************************************************************************************************************
    Inherits CollectionBase
    Public Sub Add(ByVal aUser As cUser)
        List.Add(aUser)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a item at the supplied index. 
        If index > Count - 1 Or index < 0 Then
            System.Windows.Forms.MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As cUser
        Get
            Return CType(List.Item(index), cUser)
        End Get
    End Property

End Class
End Namespace
