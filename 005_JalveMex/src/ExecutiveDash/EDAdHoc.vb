Namespace ExecutiveDash
''' <summary>
''' DrillDowns is Nothing rather than an empty array when no drilldown exists; NameToIndex and
''' AddDrillDown test for that state before touching the array.
''' </summary>
<Serializable()> Public Class EDAdHoc
    '*********************************************************************************************************************
    'PURPOSE: Adhoc object containing report metadata
    '*********************************************************************************************************************
    Public DrillDowns() As DrillDown = Nothing


    ' Find an existing abstraction, given a name.
    Function NameToIndex(ByVal Name As String) As Integer
        ' Upper-casing both sides makes the match case-insensitive and returns the first matching
        ' index. A null Name or an entry with a null DrillDownName throws inside the Try and comes
        ' back as -1, the same as not found.
        Try
            If DrillDowns Is Nothing = False Then
                For i = 0 To DrillDowns.GetUpperBound(0)
                    If DrillDowns(i).DrillDownName.ToUpper = Name.ToUpper Then
                        Return i
                    End If
                Next
            Else
                Return -1
            End If
            Return -1
        Catch ex As Exception
            Return -1
        End Try

    End Function

    ' Add a new drilldown
    Function AddDrillDown(Optional ByVal DrillDownName As String = "") As Integer
        ' With three entries (upper bound 2), ReDim Preserve grows the array to upper bound 3. The
        ' new DrillDown always lands in the last slot, and that index is returned. Duplicate names
        ' are not checked.
        If DrillDowns Is Nothing Then
            ReDim Preserve DrillDowns(0)
        Else
            ReDim Preserve DrillDowns(DrillDowns.GetUpperBound(0) + 1)
        End If

        DrillDowns(DrillDowns.GetUpperBound(0)) = New DrillDown
        DrillDowns(DrillDowns.GetUpperBound(0)).DrillDownName = DrillDownName

        Return DrillDowns.GetUpperBound(0)

    End Function

    ' Remove a DrillDown
    Sub RemoveDrillDown(ByVal DrillDownNameToRemove As String)
        Dim LastIndex As Integer
        Dim r As Integer = -1
        Dim i As Integer

        ' This match is case-sensitive, unlike NameToIndex. Because the loop never exits early, r
        ' ends up at the last entry with that name.
        For i = 0 To DrillDowns.GetUpperBound(0)
            If DrillDowns(i).DrillDownName = DrillDownNameToRemove Then
                r = i
            End If
        Next i

        If r = -1 Then Exit Sub

        LastIndex = DrillDowns.GetUpperBound(0)

        'We only have one item in the array
        If DrillDowns.GetUpperBound(0) = 0 Then
            ' Removing the only entry sets DrillDowns back to Nothing, the same state AddDrillDown
            ' starts from.
            DrillDowns = Nothing
        Else
            'We have more than one array element
            If LastIndex = r Then
                DrillDowns(LastIndex) = Nothing
            End If
            ' Each entry after r moves down one slot. For example, with upper bound 3 and r = 1,
            ' slots 2 and 3 move to 1 and 2, then the ReDim below drops slot 3. When r is the last
            ' index, the loop runs zero times and the ReDim alone removes it.
            For i = r To DrillDowns.GetUpperBound(0) - 1
                Dim DrillDown As New DrillDown
                DrillDown = DrillDowns(i + 1)
                DrillDowns(i) = DrillDown
            Next i

            ReDim Preserve DrillDowns(LastIndex - 1)
        End If

    End Sub

    <Serializable()> Public Class DrillDown
        ''' <summary>
        ''' Each DrillDown gets a fresh GUID string as its ID when it is constructed.
        ''' </summary>
        Public ID As String = System.Guid.NewGuid.ToString
        Public DrillDownName As String
        Public QueryName As String
        Public QueryID As String
        Public DrilltoQueryName As String
        Public DrilltoQueryID As String
        Public ColToParms() As String = Nothing
        Public DrillFromQueries As String
        Public ExecuteIf As String

        ' Map a column of the source query to a parameter of the target query
        Public Sub AddColToParms(ByVal ParmNumber As Integer, ByVal FromQueryFieldName As String)
            ' ParmNumber is 1-based and maps to slot ParmNumber-1. For example, with ColToParms
            ' Nothing and ParmNumber 3, the array gets slots 0-2 and slot 2 gets the name. A
            ' second call for the same slot appends with a comma, giving "A,B". A larger
            ' ParmNumber grows the array, keeps earlier slots, and leaves any skipped slots
            ' Nothing.
            If ColToParms Is Nothing Then
                ReDim Preserve ColToParms(ParmNumber - 1)
                ColToParms(ParmNumber - 1) &= FromQueryFieldName
            ElseIf ColToParms.GetUpperBound(0) >= ParmNumber - 1 Then
                ColToParms(ParmNumber - 1) = If(String.IsNullOrEmpty(ColToParms(ParmNumber - 1)), FromQueryFieldName, ColToParms(ParmNumber - 1) & "," & FromQueryFieldName)
            Else
                ReDim Preserve ColToParms(ParmNumber - 1)
                ColToParms(ParmNumber - 1) = FromQueryFieldName
            End If
        End Sub
    End Class

End Class
End Namespace
