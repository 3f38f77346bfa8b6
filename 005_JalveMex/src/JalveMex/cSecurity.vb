Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Namespace JalveMex
''' <summary>
''' Holds the user list and the selected user; it is marked Serializable, and so are cUser and
''' cUsersCollection, so the whole object graph can be serialized together.
''' </summary>
<Serializable()> Public Class cSecurity
    Public AdminPW As String = ""
    Public NetworkPath As String = ""

    Public Users As New cUsersCollection
    Public CurrentUser As cUser = Nothing
    ''' <summary>
    ''' Compares names case-insensitively by upper-casing both sides, and returns the position of
    ''' the first match in Users, or -1 when no name matches.
    ''' </summary>
    Public Function IndexOf(ByVal username As String) As Integer
        Dim intIndex As Integer = 0
        Dim intFoundIndex As Integer = -1
        For Each m_CUser As cUser In Users
            If m_CUser.UserName.ToUpper = username.ToUpper Then
                Return intIndex
            End If
            intIndex += 1
        Next
        Return intFoundIndex
    End Function
    Public Sub DelUser(ByVal UserName As String)
        ' The position comes from IndexOf, so the first user whose name matches, ignoring case, is
        ' removed.
        Users.RemoveAt(IndexOf(UserName))
    End Sub
    ''' <summary>
    ''' On success CurrentUser points at the stored cUser object itself, so later edits through
    ''' CurrentUser change the entry in Users.
    ''' </summary>
    Public Function SetCurrentUser(ByVal Username As String) As Boolean
        Dim m_CUserIndex As Integer = -1
        m_CUserIndex = IndexOf(Username)
        If m_CUserIndex >= 0 Then
            Me.CurrentUser = Me.Users(m_CUserIndex)
            Return True

        Else
            ' A failed lookup both shows a message box and clears CurrentUser, so callers must
            ' check the Boolean before using CurrentUser.
            MsgBox("Unable to find User: " & Username & "  In security module")
            Me.CurrentUser = Nothing
            Return False
        End If

    End Function

    ''' <summary>
    ''' Walks users in order, checking each user's restrictions before its scopes, and removes only
    ''' the first item whose ID matches; it stops at once, so later users are never searched after a
    ''' hit.
    ''' </summary>
    Public Sub DelItemByID(ByVal Id As String)
        For Each m_User As cUser In Me.Users
            Dim Index As Integer = 0
            Dim bRestrictionFound As Boolean = False
            For Each m_Restriction As cRestriction In m_User.Restrictions
                If m_Restriction.Id = Id Then
                    bRestrictionFound = True
                    Exit For
                End If
                Index += 1
            Next
            If bRestrictionFound Then
                m_User.Restrictions.RemoveAt(Index)
                Exit Sub
            End If
            'If we did not find the ID in the restrictions do the same with 
            'scopes
            Dim IndexS As Integer = 0
            Dim bScopeFound As Boolean = False
            For Each m_Scope As cScope In m_User.Scopes
                If m_Scope.ID = Id Then
                    bScopeFound = True
                    Exit For
                End If
                IndexS += 1
            Next
            If bScopeFound Then
                m_User.Scopes.RemoveAt(IndexS)
                Exit Sub
            End If
        Next
    End Sub

End Class

<Serializable()> Public Class cUser
    Public Admin As Boolean = False
    Public ExecuteSummaryQueries As Boolean = True
    Public ExecuteDetailQueryies As Boolean = True
    Public DesignQueries As Boolean = False
    Public AddModifyConnections As Boolean = False
    ''' <summary>
    ''' Each new cUser gets a fresh GUID string, so IDs differ even between users with the same
    ''' name.
    ''' </summary>
    Public ID As String = System.Guid.NewGuid.ToString

    Public UserName As String = ""
    Public Password As String = ""
    Public Restrictions As New cRestrictionsCollection
    Public Scopes As New cScopeCollection
    Public Function Authorized(ByRef SQL As String) As Boolean
    End Function
    ''' <summary>
    ''' Splits the SQL at the first FROM, WHERE, GROUP BY and ORDER BY, then ANDs the user's
    ''' enforced restrictions onto the WHERE part. For example, "SELECT a FROM s.t WHERE x=1 ORDER
    ''' BY a" with a restriction on "s.t.col" and " = 5" becomes "SELECT a FROM s.t  WHERE (x=1 )
    ''' AND  (  s.t.col = 5) ORDER BY a".
    ''' </summary>
    Public Function SecureSQL(ByVal SQL As String) As String
        Dim TempRestriction As String = "TEMPRESTRICTION"
        Dim RestrictionWhere As String
        Dim ReturnSQL As String
        ' Keyword positions are found by upper-casing the text; FROM alone uses a case-insensitive
        ' regex that accepts any following whitespace.
        Dim iPosW As Integer = SQL.ToUpper.IndexOf("WHERE ")
        Dim mFrom As Match = Regex.Match(SQL, "FROM\s", RegexOptions.IgnoreCase)
        Dim iPosF As Integer = -1
        If mFrom.Success Then iPosF = mFrom.Index
        ' Without a FROM there is no table to restrict.
        If iPosF = -1 Then Return SQL
        Dim iPosG As Integer = SQL.ToUpper.IndexOf("GROUP BY ")
        Dim iPosH As Integer = SQL.ToUpper.IndexOf("HAVING ")
        Dim iPosO As Integer = SQL.ToUpper.IndexOf("ORDER BY ")

        Dim Select_From As String
        Dim Where_Clause As String
        Dim From_Where As String
        Dim Group_GroupBy As String
        Dim Order_Order As String

        Select_From = SQL.Substring(0, iPosF)
        'Handle the Where
        If iPosW > -1 Then
            From_Where = SQL.Substring(iPosF, iPosW - iPosF)
            If iPosG > -1 Then
                Where_Clause = SQL.Substring(iPosW, iPosG - iPosW)
                If iPosO > -1 Then
                    Group_GroupBy = SQL.Substring(iPosG, iPosO - iPosG)
                    Order_Order = SQL.Substring(iPosO)
                Else
                    Group_GroupBy = SQL.Substring(iPosG)
                End If
            Else
                If iPosO > -1 Then
                    Where_Clause = SQL.Substring(iPosW, iPosO - iPosW)
                    Order_Order = SQL.Substring(iPosO)
                Else
                    Where_Clause = SQL.Substring(iPosW)
                End If
            End If
        Else
            If iPosG > -1 Then
                From_Where = SQL.Substring(iPosF, iPosG - iPosF)
                If iPosO > -1 Then
                    Group_GroupBy = SQL.Substring(iPosG, iPosO - iPosG)
                    Order_Order = SQL.Substring(iPosO)
                Else
                    Group_GroupBy = SQL.Substring(iPosG)
                End If
            Else
                If iPosO > -1 Then
                    From_Where = SQL.Substring(iPosF, iPosO - iPosF)
                    Order_Order = SQL.Substring(iPosO)
                Else
                    From_Where = SQL.Substring(iPosF)
                End If
            End If
        End If

        ' Restrictions are matched only against the FROM segment, so tables named elsewhere in the
        ' query don't trigger them.
        RestrictionWhere = GetRestrictions(From_Where)
        If Where_Clause Is Nothing Then
            If Not RestrictionWhere Is Nothing Then
                Where_Clause = " WHERE "
            End If
        Else
            If Not RestrictionWhere Is Nothing Then
                ' Substring(6) drops the leading "WHERE ", so the user's own condition is wrapped
                ' in parentheses before the restriction is ANDed on.
                Where_Clause = " WHERE (" & Where_Clause.Substring(6) & ") AND "
            End If
        End If

        ' In VB, comparing Nothing with "" is True, so this branch also covers the case where no
        ' restriction matched.
        If RestrictionWhere = "" Then
            ReturnSQL = Select_From & From_Where & Where_Clause & Group_GroupBy & Order_Order
        Else
            ReturnSQL = Select_From & From_Where & Where_Clause & " ( " & RestrictionWhere & ") " & Group_GroupBy & Order_Order
        End If

        Return ReturnSQL

    End Function

    ''' <summary>
    ''' Each Field is expected as "Schema.Table.Column"; everything before the last dot is searched
    ''' for in the FROM text, ignoring case. Matching restrictions are joined with " AND ", and
    ''' Nothing is returned when none match.
    ''' </summary>
    Private Function GetRestrictions(ByVal sFrom As String) As String
        Dim SQLRess As String
        For Each m_Res As cRestriction In Me.Restrictions
            If m_Res.Enforce Then
                'Get just the table Schema.Tablename from the Column name
                Dim TestRestriction As String = m_Res.Field.Substring(0, m_Res.Field.LastIndexOf("."))
                'We only want to add the restriction if the table(s) it references
                'are in the from clause
                If sFrom.ToUpper.IndexOf(TestRestriction.ToUpper) > -1 Then
                    SQLRess &= " " & m_Res.Field & m_Res.WhereClause & " AND "
                End If
            End If
        Next
        If Not SQLRess Is Nothing Then
            If SQLRess.EndsWith(" AND ") Then
                ' Five characters is the length of " AND ", so only the trailing joiner is
                ' removed.
                SQLRess = SQLRess.Substring(0, SQLRess.Length - 5)
            End If
        End If
        Return SQLRess

    End Function

End Class

''' <summary>
''' Typed wrapper over CollectionBase so the user list holds only cUser objects.
''' </summary>
<Serializable()> Public Class cUsersCollection : Inherits CollectionBase
    Public Sub Add(ByVal aUser As cUser)
        ' Add a user object to the internal list.
        List.Add(aUser)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Don't bother removing an invalid index.
        If index > Count - 1 Or index < 0 Then
            ' An out-of-range index only produces a message box; nothing is removed and no
            ' exception is raised.
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub
    ''' <summary>
    ''' The cast gives callers a cUser directly, and indexing is zero-based as in the underlying
    ''' List.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As cUser
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the cUser type, then returned to the 
            ' caller.
            Return CType(List.Item(index), cUser)
        End Get
    End Property

End Class
End Namespace
