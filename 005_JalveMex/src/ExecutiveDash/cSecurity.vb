Namespace ExecutiveDash
''' <summary>
''' Users holds every user, and CurrentUser is the one selected by SetCurrentUser. DelUser and
''' SetCurrentUser both locate users through IndexOf.
''' </summary>
<Serializable()> Public Class cSecurity
    Public AdminPW As String = ""
    Public NetworkPath As String = ""

    Public Users As New cUsersCollection
#Region "Current User properties"
    Public CurrentUser As cUser = Nothing
#End Region

    ' Find an existing user, given a user name.
    Function IndexOf(ByVal username As String) As Integer

        ' The position counter follows Users enumeration order, so the result is the first
        ' case-insensitive match, or -1 when none matches.
        Dim i As Integer = 0, id As Integer = -1
        For Each aUser As cUser In Users
            If aUser.UserName.ToUpper = username.ToUpper Then
                Return i
            End If
            i += 1
        Next
        Return -1

    End Function

    ' Delete a user.
    Sub DelUser(ByVal UserName As String)
        Users.RemoveAt(IndexOf(UserName))
    End Sub

    Public Function SetCurrentUser(ByVal Username As String) As Boolean
        Dim UserIndex As Integer = -1
        UserIndex = IndexOf(Username)
        ' If the lookup fails, CurrentUser is cleared rather than left pointing at the previously
        ' selected user.
        If UserIndex >= 0 Then
            CurrentUser = Users(UserIndex)
            Return True
        Else
            MsgBox("Unable to find User: " & Username & "  In security module")
            CurrentUser = Nothing
            Return False
        End If
    End Function


    Public Sub DelItemByID(ByVal Id As String)
        ' Each user's restrictions are checked before that user's scopes. Only the first item
        ' whose ID matches is removed, and the search then stops, so IDs are treated as unique
        ' across all users.
        For Each aUser As cUser In Users
            ' r and S restart for every user because they are positions within that user's own
            ' Restrictions and Scopes lists.
            Dim r As Integer = 0
            Dim found As Boolean = False
            For Each aRestriction As cRestriction In aUser.Restrictions
                If aRestriction.Id = Id Then
                    found = True
                    Exit For
                End If
                r += 1
            Next
            If found Then
                aUser.Restrictions.RemoveAt(r)
                Exit Sub
            End If
            Dim S As Integer = 0
            Dim found2 As Boolean = False

            For Each aScope As cScope In aUser.Scopes
                If aScope.ID = Id Then
                    found2 = True
                    Exit For
                End If
                S += 1
            Next
            If found2 Then
                aUser.Scopes.RemoveAt(S)
                Exit Sub
            End If

        Next
    End Sub
End Class
End Namespace
